// Stand-in for Gmail's SMTP server, for tests and local runs: the console entry point.
using System;
using System.Security.Cryptography.X509Certificates;
using System.Threading;

namespace MailStub;

public static class Program
{
    public static int Main(string[] args)
    {
        int port;
        if (args.Length != 5 || !int.TryParse(args[0], out port))
        {
            Console.Error.WriteLine("usage: mono Mail.exe <port> <certificate.pfx> <user> <password> <mailDir>");
            return 2;
        }
        var server = new SmtpServer(port, new X509Certificate2(args[1], ""), args[2], args[3], args[4]);
        server.Start();
        Console.WriteLine("SMTP stand-in on 127.0.0.1:" + server.Port + ", keeping mail in " + args[4] + " (Ctrl+C stops)");
        var stop = new ManualResetEvent(false);
        Console.CancelKeyPress += (s, e) => { e.Cancel = true; stop.Set(); };
        stop.WaitOne();
        server.Stop();
        return 0;
    }
}
