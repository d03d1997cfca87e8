// Web server stand-in: the HTTP servers 007 names besides the sync server (ServerTime SOAP service, software update download, SendDB upload) on 127.0.0.1.
using System;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml;

namespace WebServer
{
    /// <summary>
    /// Answers one request per connection. The target may be a path or a whole URL (a client using this server as
    /// its proxy sends the vendor's URL); only the path counts:
    /// POST with a SOAPAction header: the ServerTime service (GetTime, GetUTCTime) answered from this machine's clock;
    /// other POST or PUT: the body is stored under root/uploads/&lt;path&gt;/; GET: the file named by the path's last
    /// part from root/files/. Each request is written as one line to the log.
    /// </summary>
    public class StandInServer
    {
        const string SoapNamespace = "http://api.soldarix.co.uk/";
        const string CabName = "SoldarixCAB.cab";

        readonly TcpListener _listener;
        readonly string _files;
        readonly string _uploads;
        readonly TextWriter _log;
        Thread _thread;

        /// <summary>Serves root/files (a placeholder SoldarixCAB.cab is made there when missing) and stores uploads
        /// in root/uploads.</summary>
        public StandInServer(int port, string root, TextWriter log)
        {
            _listener = new TcpListener(IPAddress.Loopback, port);
            _files = Path.Combine(root, "files");
            _uploads = Path.Combine(root, "uploads");
            _log = log;
            Directory.CreateDirectory(_files);
            Directory.CreateDirectory(_uploads);
            string cab = Path.Combine(_files, CabName);
            if (!File.Exists(cab))
                File.WriteAllText(cab, "Placeholder software update made by the web server stand-in at " + DateTime.Now.ToString("s") + "\n");
        }

        public void Start()
        {
            _listener.Start();
            _thread = new Thread(Serve) { IsBackground = true };
            _thread.Start();
        }

        public void Stop()
        {
            _listener.Stop();
            _thread.Join();
        }

        void Serve()
        {
            while (true)
            {
                TcpClient client;
                try { client = _listener.AcceptTcpClient(); }
                catch (Exception) { return; } // the listener was stopped
                using (client)
                {
                    try { Handle(client.GetStream()); }
                    catch (Exception e) { Record("connection failed: " + e.Message); }
                }
            }
        }

        void Handle(NetworkStream stream)
        {
            string[] requestLine = ReadLine(stream).Split(' ');
            string method = requestLine[0], target = requestLine.Length > 1 ? requestLine[1] : "/";
            string soapAction = null, expect = null;
            int length = 0;
            for (string line = ReadLine(stream); line.Length > 0; line = ReadLine(stream))
            {
                int colon = line.IndexOf(':');
                if (colon < 0) continue;
                string name = line.Substring(0, colon).Trim().ToLowerInvariant(), value = line.Substring(colon + 1).Trim();
                if (name == "content-length") length = int.Parse(value, CultureInfo.InvariantCulture);
                else if (name == "soapaction") soapAction = value.Trim('"');
                else if (name == "expect") expect = value;
            }
            if (expect != null && expect.Equals("100-continue", StringComparison.OrdinalIgnoreCase))
                Write(stream, Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue\r\n\r\n"));
            // A chunked body, sent with no Content-Length, is read here as empty, whereas an
            // HTTP/1.1 server decodes the chunks.
            byte[] body = new byte[length];
            for (int read = 0; read < length; )
            {
                int n = stream.Read(body, read, length - read);
                if (n == 0) throw new IOException("the client closed before sending the whole body");
                read += n;
            }

            Uri uri;
            string path = Uri.TryCreate(target, UriKind.Absolute, out uri) ? uri.AbsolutePath : target.Split('?')[0];
            int status;
            string type = "text/plain; charset=utf-8", note;
            byte[] answer;
            if (method == "POST" && soapAction != null)
            {
                string operation = soapAction.Substring(soapAction.LastIndexOf('/') + 1);
                answer = Soap(operation, out status);
                type = "text/xml; charset=utf-8";
                note = operation;
            }
            else if (method == "POST" || method == "PUT")
            {
                string folder = _uploads;
                foreach (string part in path.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries))
                    folder = Path.Combine(folder, Safe(part));
                Directory.CreateDirectory(folder);
                string file = Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + ".upload");
                File.WriteAllBytes(file, body);
                status = 200;
                note = "stored " + body.Length + " bytes in " + file;
                answer = Encoding.UTF8.GetBytes(note);
            }
            else if (method == "GET")
            {
                string file = Path.Combine(_files, Safe(Path.GetFileName(path)));
                status = File.Exists(file) ? 200 : 404;
                answer = status == 200 ? File.ReadAllBytes(file) : Encoding.UTF8.GetBytes("No file " + file);
                type = status == 200 ? "application/octet-stream" : type;
                note = status == 200 ? "sent " + answer.Length + " bytes of " + file : "no file " + file;
            }
            else
            {
                status = 405;
                note = "no " + method + " here";
                answer = Encoding.UTF8.GetBytes(note);
            }

            string head = "HTTP/1.1 " + status + " " + (status == 200 ? "OK" : status == 404 ? "Not Found" : status == 500 ? "Internal Server Error" : "Method Not Allowed") +
                "\r\nContent-Type: " + type + "\r\nContent-Length: " + answer.Length + "\r\nConnection: close\r\n\r\n";
            Record(method + " " + target + " -> " + status + " " + note);
            Write(stream, Encoding.ASCII.GetBytes(head));
            Write(stream, answer);
        }

        /// <summary>The SOAP 1.1 answer for one ServerTime operation, or a fault for any other.</summary>
        static byte[] Soap(string operation, out int status)
        {
            string content;
            status = 200;
            if (operation == "GetTime" || operation == "GetUTCTime")
            {
                DateTime now = operation == "GetTime" ? DateTime.Now : DateTime.UtcNow;
                content = "<" + operation + "Response xmlns=\"" + SoapNamespace + "\"><" + operation + "Result>" +
                    XmlConvert.ToString(now, XmlDateTimeSerializationMode.RoundtripKind) +
                    "</" + operation + "Result></" + operation + "Response>";
            }
            else
            {
                status = 500;
                content = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>No operation " +
                    System.Security.SecurityElement.Escape(operation) + "</faultstring></soap:Fault>";
            }
            return Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\" " +
                "xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\"><soap:Body>" +
                content + "</soap:Body></soap:Envelope>");
        }

        /// <summary>A path part as a file name: anything but letters, digits, '.', '-' and '_' becomes '_'.</summary>
        static string Safe(string part)
        {
            var sb = new StringBuilder();
            foreach (char c in part)
                sb.Append(char.IsLetterOrDigit(c) || c == '.' || c == '-' || c == '_' ? c : '_');
            string name = sb.ToString().Trim('.');
            return name.Length == 0 ? "_" : name;
        }

        static string ReadLine(Stream stream)
        {
            var sb = new StringBuilder();
            for (int b = stream.ReadByte(); b != '\n'; b = stream.ReadByte())
            {
                if (b < 0) throw new IOException("the connection closed in the request head");
                if (b != '\r') sb.Append((char)b);
            }
            return sb.ToString();
        }

        static void Write(Stream stream, byte[] bytes)
        {
            stream.Write(bytes, 0, bytes.Length);
        }

        void Record(string what)
        {
            lock (_log)
            {
                _log.WriteLine(DateTime.Now.ToString("HH:mm:ss") + " " + what);
                _log.Flush();
            }
        }

        public static int Main(string[] args)
        {
            int port;
            if (args.Length < 1 || !int.TryParse(args[0], out port))
            {
                Console.Error.WriteLine("usage: mono WebServer.exe <port> [<folder holding files/ and uploads/>]");
                return 2;
            }
            string root = Path.GetFullPath(args.Length > 1 ? args[1] : AppDomain.CurrentDomain.BaseDirectory);
            new StandInServer(port, root, Console.Out).Start();
            Console.WriteLine("Web server stand-in on http://127.0.0.1:{0}/, serving {1}, storing uploads in {2}",
                port, Path.Combine(root, "files"), Path.Combine(root, "uploads"));
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
