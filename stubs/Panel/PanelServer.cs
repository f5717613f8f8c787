// Stand-in for the SMS web panel, for tests and local runs: a small HTTP/1.1 server on TcpListener,
// one request per connection; a request sent to it as a proxy (absolute URI) is served the same way.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;
using Stubs;

namespace PanelStub;

/// <summary>Name/value pairs of a query string or a form body; names match case-insensitively.</summary>
public sealed class Form
{
    readonly List<KeyValuePair<string, string>> items = new List<KeyValuePair<string, string>>();

    /// <summary>A query string or a form body: '+' is a space, %XX escapes are decoded.</summary>
    public static Form FromQuery(string query)
    {
        var form = new Form();
        foreach (string piece in query.Split('&'))
        {
            if (piece.Length == 0) continue;
            int eq = piece.IndexOf('=');
            string name = eq < 0 ? piece : piece.Substring(0, eq);
            string value = eq < 0 ? "" : piece.Substring(eq + 1);
            form.Add(Decode(name), Decode(value));
        }
        return form;
    }

    public void Add(string name, string value) { items.Add(new KeyValuePair<string, string>(name, value)); }

    public void AddRange(Form other) { items.AddRange(other.items); }

    /// <summary>The first value of the name, or "".</summary>
    public string this[string name]
    {
        get
        {
            foreach (var item in items)
                if (string.Equals(item.Key, name, StringComparison.OrdinalIgnoreCase))
                    return item.Value;
            return "";
        }
    }

    static string Decode(string s) { return Uri.UnescapeDataString(s.Replace('+', ' ')); }
}

/// <summary>A request: the page is the last path segment, whatever folders come before; the form has the
/// query values, then the body's.</summary>
public sealed class Request
{
    public string Method = "", Path = "", Page = "";
    public Form Form = new Form();
}

public sealed class Reply
{
    public readonly string ContentType, Text;
    public Reply(string contentType, string text) { ContentType = contentType; Text = text; }
}

/// <summary>The SMS panel stand-in on 127.0.0.1; its pages are in Pages.cs.</summary>
public sealed partial class PanelServer : LoopbackServer
{
    readonly object gate = new object();

    public PanelServer(int port, string accountsFile) : base(port, "panel-accept")
    {
        LoadAccounts(accountsFile);
    }

    protected override void Serve(TcpClient client)
    {
        NetworkStream stream = client.GetStream();
        Request request = ReadRequest(stream);
        if (request == null) return;
        Reply reply;
        string status = "200 OK";
        try { lock (gate) reply = Handle(request); }
        catch (Exception e) { status = "500 Internal Server Error"; reply = new Reply("text/plain", e.ToString()); }
        Send(stream, status, reply);
        client.Client.Shutdown(SocketShutdown.Send);
    }

    static Request ReadRequest(NetworkStream stream)
    {
        var head = new List<byte>();
        while (true)
        {
            int b = stream.ReadByte();
            if (b < 0 || head.Count > 65536) return null;
            head.Add((byte)b);
            int n = head.Count;
            if (b == '\n' && n >= 2 && (head[n - 2] == '\n' || n >= 3 && head[n - 2] == '\r' && head[n - 3] == '\n'))
                break;
        }
        string[] lines = Encoding.UTF8.GetString(head.ToArray()).Split('\n');
        string[] first = lines[0].Trim().Split(' ');
        if (first.Length < 2) return null;
        var headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        for (int i = 1; i < lines.Length; i++)
        {
            int colon = lines[i].IndexOf(':');
            if (colon > 0) headers[lines[i].Substring(0, colon).Trim()] = lines[i].Substring(colon + 1).Trim();
        }

        string target = first[1];
        if (target.StartsWith("http://", StringComparison.OrdinalIgnoreCase) || target.StartsWith("https://", StringComparison.OrdinalIgnoreCase))
            target = new Uri(target).PathAndQuery;   // proxy mode: whatever the host, serve it here
        int q = target.IndexOf('?');
        var request = new Request { Method = first[0].ToUpperInvariant(), Path = q < 0 ? target : target.Substring(0, q) };
        request.Page = Uri.UnescapeDataString(request.Path.Substring(request.Path.LastIndexOf('/') + 1));
        request.Form = Form.FromQuery(q < 0 ? "" : target.Substring(q + 1));

        string value;
        int length = headers.TryGetValue("Content-Length", out value) ? int.Parse(value.Trim()) : 0;
        if (length > 0)
        {
            if (headers.TryGetValue("Expect", out value) && value.IndexOf("100-continue", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                byte[] go = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue\r\n\r\n");
                stream.Write(go, 0, go.Length);
            }
            var body = new byte[length];
            for (int read = 0, got; read < length; read += got)
                if ((got = stream.Read(body, read, length - read)) <= 0) return null;
            request.Form.AddRange(Form.FromQuery(Encoding.UTF8.GetString(body)));
        }
        return request;
    }

    static void Send(Stream stream, string status, Reply reply)
    {
        byte[] body = Encoding.UTF8.GetBytes(reply.Text);
        string head = "HTTP/1.1 " + status + "\r\nContent-Type: " + reply.ContentType + "; charset=utf-8\r\n" +
                      "Content-Length: " + body.Length + "\r\nConnection: close\r\n\r\n";
        byte[] headBytes = Encoding.ASCII.GetBytes(head);
        stream.Write(headBytes, 0, headBytes.Length);
        stream.Write(body, 0, body.Length);
        stream.Flush();
    }
}
