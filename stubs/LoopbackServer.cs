// Shared by the stand-ins' servers (stubs/Panel, stubs/Mail), compiled into each: a TcpListener on
// 127.0.0.1 that serves each connection on the thread pool.
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace Stubs;

public abstract class LoopbackServer
{
    readonly TcpListener listener;
    readonly string threadName;
    Thread acceptThread;
    volatile bool running;

    /// <summary>The port it listens on (the one chosen for port 0 once started).</summary>
    public int Port { get; private set; }

    protected LoopbackServer(int port, string threadName)
    {
        listener = new TcpListener(IPAddress.Loopback, port);
        Port = port;
        this.threadName = threadName;
    }

    public void Start()
    {
        listener.Start();
        Port = ((IPEndPoint)listener.LocalEndpoint).Port;
        running = true;
        acceptThread = new Thread(AcceptLoop) { IsBackground = true, Name = threadName };
        acceptThread.Start();
    }

    public void Stop()
    {
        running = false;
        listener.Stop();
        if (acceptThread != null) acceptThread.Join(2000);
    }

    void AcceptLoop()
    {
        while (running)
        {
            TcpClient client;
            try { client = listener.AcceptTcpClient(); }
            catch (SocketException) { continue; }
            catch (ObjectDisposedException) { return; }
            ThreadPool.QueueUserWorkItem(_ =>
            {
                using (client)
                {
                    try
                    {
                        client.ReceiveTimeout = client.SendTimeout = 15000;
                        Serve(client);
                    }
                    catch (Exception) { }   // a broken request or a dropped connection just ends here
                }
            });
        }
    }

    /// <summary>One connection; it is closed afterwards, and an exception just ends it.</summary>
    protected abstract void Serve(TcpClient client);
}
