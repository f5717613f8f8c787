// Stand-in for the SMS web panel, for tests and local runs: the console entry point.
using System;
using System.Threading;

namespace PanelStub;

public static class Program
{
    public static int Main(string[] args)
    {
        int port;
        if (args.Length != 2 || !int.TryParse(args[0], out port))
        {
            Console.Error.WriteLine("usage: mono Panel.exe <port> <accountsFile>");
            return 2;
        }
        var server = new PanelServer(port, args[1]);
        server.Start();
        Console.WriteLine("SMS panel stand-in on http://127.0.0.1:" + server.Port + "/ (Ctrl+C stops)");
        var stop = new ManualResetEvent(false);
        Console.CancelKeyPress += (s, e) => { e.Cancel = true; stop.Set(); };
        stop.WaitOne();
        server.Stop();
        return 0;
    }
}
