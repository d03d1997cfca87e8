// Map service stand-in: on 127.0.0.1, answers ".../MapsService/V1/mapImage?..." with <Result>image URL</Result> and serves that image as a GIF drawn for the position, size and zoom.
using System;
using System.Collections.Specialized;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Web;

static class MapServer
{
    static int port;

    /// <summary>MapServer.exe [port]: the port (default 8765) is the one GALBERA.exe.config names as its proxy.</summary>
    static void Main(string[] args)
    {
        port = args.Length > 0 ? int.Parse(args[0]) : 8765;
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine("MapServer: listening on 127.0.0.1:" + port);
        while (true)
        {
            TcpClient client = listener.AcceptTcpClient();
            new Thread(() => Serve(client)) { IsBackground = true }.Start();
        }
    }

    static void Serve(TcpClient client)
    {
        using (client)
        using (NetworkStream stream = client.GetStream())
        {
            var reader = new StreamReader(stream, Encoding.ASCII);
            string requestLine = reader.ReadLine();
            while (!string.IsNullOrEmpty(reader.ReadLine())) { }
            if (requestLine == null) return;
            // Direct requests carry the path; requests through the proxy setting carry the whole URL.
            string target = requestLine.Split(' ')[1];
            Uri uri = target.StartsWith("/") ? new Uri("http://127.0.0.1:" + port + target) : new Uri(target);
            NameValueCollection q = HttpUtility.ParseQueryString(uri.Query);
            string where = "latitude=" + q["latitude"] + " longitude=" + q["longitude"] + " zoom=" + q["zoom"] +
                           " size=" + q["image_width"] + "x" + q["image_height"];
            try
            {
                if (uri.AbsolutePath.EndsWith("/MapsService/V1/mapImage"))
                {
                    Console.WriteLine("MapServer: mapImage " + where);
                    // The image URL points back to this server with the request's own query, so
                    // the client's image fetch lands on /map.gif here; the public map service
                    // hands out a URL on its own image host.
                    string url = "http://127.0.0.1:" + port + "/map.gif" + uri.Query;
                    Reply(stream, "200 OK", "text/xml", Encoding.UTF8.GetBytes(
                        "<?xml version=\"1.0\"?>\n<Result xmlns=\"urn:yahoo:maps\">" + System.Security.SecurityElement.Escape(url) + "</Result>\n"));
                }
                else if (uri.AbsolutePath == "/map.gif")
                {
                    Console.WriteLine("MapServer: map.gif " + where);
                    Reply(stream, "200 OK", "image/gif", Draw(q));
                }
                else Reply(stream, "404 Not Found", "text/plain", Encoding.ASCII.GetBytes("not found\n"));
            }
            catch (Exception ex)
            {
                Console.WriteLine("MapServer: " + ex.Message);
                Reply(stream, "400 Bad Request", "text/plain", Encoding.ASCII.GetBytes(ex.Message + "\n"));
            }
        }
    }


    static void Reply(Stream s, string status, string type, byte[] body)
    {
        byte[] head = Encoding.ASCII.GetBytes("HTTP/1.0 " + status + "\r\nContent-Type: " + type +
                                              "\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
        s.Write(head, 0, head.Length);
        s.Write(body, 0, body.Length);
    }

    /// <summary>A placeholder map: a grid whose spacing follows the zoom, a cross at the asked position and the position written on it.</summary>
    static byte[] Draw(NameValueCollection q)
    {
        int w = int.Parse(q["image_width"]), h = int.Parse(q["image_height"]), zoom = int.Parse(q["zoom"] ?? "1");
        using (var bmp = new Bitmap(w, h))
        using (Graphics g = Graphics.FromImage(bmp))
        using (var font = new Font(FontFamily.GenericSansSerif, 8))
        using (var ms = new MemoryStream())
        {
            g.Clear(Color.Beige);
            int step = Math.Max(4, 80 / Math.Max(1, zoom));
            for (int x = 0; x < w; x += step) g.DrawLine(Pens.LightGray, x, 0, x, h);
            for (int y = 0; y < h; y += step) g.DrawLine(Pens.LightGray, 0, y, w, y);
            g.DrawLine(Pens.Red, w / 2 - 6, h / 2, w / 2 + 6, h / 2);
            g.DrawLine(Pens.Red, w / 2, h / 2 - 6, w / 2, h / 2 + 6);
            g.DrawString(q["latitude"] + ", " + q["longitude"], font, Brushes.Black, 2, 2);
            g.DrawString("zoom " + zoom, font, Brushes.Black, 2, 14);
            bmp.Save(ms, ImageFormat.Gif);
            return ms.ToArray();
        }
    }
}
