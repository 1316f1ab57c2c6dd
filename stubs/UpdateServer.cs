// Stand-in for the update server behind http://updates.example/, which cannot be had. It serves the
// VersionInfo.xml file it is given to any GET whose path ends in /VersionInfo.xml (404 otherwise),
// on 127.0.0.1. The program reaches it unchanged through http_proxy=http://127.0.0.1:PORT.
// Usage: mono UpdateServer.exe VersionInfo.xml [port]   (port 8765 when not given)
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;

public static class UpdateServer
{
    public static void Main(string[] args)
    {
        TcpListener listener = new TcpListener(IPAddress.Loopback, args.Length > 1 ? int.Parse(args[1]) : 8765);
        listener.Start();
        Console.WriteLine("Serving {0} on {1}", args[0], listener.LocalEndpoint);
        while (true)
        {
            using (TcpClient client = listener.AcceptTcpClient())
            using (NetworkStream stream = client.GetStream())
            {
                StreamReader reader = new StreamReader(stream, Encoding.ASCII);
                // Through a proxy the request line carries the whole URL: GET http://host/path HTTP/1.1
                string[] request = (reader.ReadLine() ?? "").Split(' ');
                while (!string.IsNullOrEmpty(reader.ReadLine()))
                {
                }
                bool found = request.Length > 1 && request[1].EndsWith("/VersionInfo.xml") && File.Exists(args[0]);
                byte[] body = found ? File.ReadAllBytes(args[0]) : new byte[0];
                byte[] head = Encoding.ASCII.GetBytes(string.Format(
                    "HTTP/1.1 {0}\r\nContent-Type: text/xml\r\nContent-Length: {1}\r\nConnection: close\r\n\r\n",
                    found ? "200 OK" : "404 Not Found", body.Length));
                stream.Write(head, 0, head.Length);
                stream.Write(body, 0, body.Length);
                Console.WriteLine("{0} {1}", request.Length > 1 ? request[1] : "?", found ? 200 : 404);
            }
        }
    }
}
