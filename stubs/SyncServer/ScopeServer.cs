// Sync server stand-in: serves the six sync scopes over HTTP on 127.0.0.1, keeping the server rows in a readable XML data file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace SyncServer
{
    /// <summary>
    /// One POST to a scope path is one sync: the body (&lt;sync anchor="..."&gt; with &lt;param name value/&gt;,
    /// &lt;download table/&gt; and &lt;upload&gt;&lt;row _table _key ...columns/&gt;&lt;/upload&gt;) is answered with
    /// &lt;sync anchor="..."&gt; holding the &lt;row _table _id [_tombstone] ...columns/&gt; changed since the anchor.
    /// The data file holds &lt;serverData version="n"&gt;&lt;table name key&gt;&lt;row _version ...columns/&gt;; a missing
    /// attribute is NULL. The anchor is the data file's version; every change takes the next version.
    /// </summary>
    public class ScopeServer
    {
        static readonly string[] ScopePaths = { "/InitLookupsSyncService.svc/", "/DeviceSyncService.svc/", "/DeviceSpecSyncService.svc/",
            "/ClientSyncService.svc/", "/TimesSyncService.svc/", "/FinalSyncService.svc/" };

        readonly HttpListener _listener = new HttpListener();
        readonly string _dataFile;
        Thread _thread;

        /// <summary>Where each request is logged; Main logs to the console.</summary>
        public TextWriter Log = TextWriter.Null;

        /// <summary>Works on dataFile, which is copied from seedFile when it does not exist yet.</summary>
        public ScopeServer(int port, string dataFile, string seedFile)
        {
            _dataFile = dataFile;
            if (!File.Exists(dataFile))
                File.Copy(seedFile, dataFile);
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public void Start()
        {
            _listener.Start();
            _thread = new Thread(Serve) { IsBackground = true };
            _thread.Start();
        }

        public void Stop()
        {
            _listener.Close();
            _thread.Join();
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); }
                catch (Exception) { return; } // the listener was closed
                Handle(ctx);
            }
        }

        void Handle(HttpListenerContext ctx)
        {
            int status = 200;
            string body;
            try
            {
                string path = ctx.Request.Url.AbsolutePath;
                if (!ScopePaths.Contains(path, StringComparer.OrdinalIgnoreCase))
                {
                    status = 404;
                    body = "No sync scope at " + path;
                }
                else if (ctx.Request.HttpMethod != "POST")
                {
                    status = 405;
                    body = "POST a sync request to " + path;
                }
                else
                {
                    XElement request;
                    using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                        request = XElement.Parse(reader.ReadToEnd());
                    body = Sync(request, ctx.Request.Url.GetLeftPart(UriPartial.Path)).ToString(SaveOptions.DisableFormatting);
                }
            }
            catch (Exception ex)
            {
                status = 500;
                body = ex.Message;
            }
            Log.WriteLine("{0} {1} {2}", DateTime.Now.ToString("HH:mm:ss"), ctx.Request.Url.AbsolutePath, status);
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = (status == 200 ? "text/xml" : "text/plain") + "; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        XElement Sync(XElement request, string scopeUrl)
        {
            XDocument data = XDocument.Load(_dataFile);
            XElement root = data.Root;
            long version = (long?)root.Attribute("version") ?? 0;
            bool changed = false;

            // A row without a _version was added or edited by hand: it counts as changed now.
            foreach (XElement row in root.Elements("table").Elements("row").Where(r => r.Attribute("_version") == null))
            {
                row.SetAttributeValue("_version", ++version);
                changed = true;
            }

            var uploaded = new HashSet<XElement>();
            foreach (XElement up in request.Elements("upload").Elements("row"))
            {
                string name = (string)up.Attribute("_table");
                XElement table = root.Elements("table").FirstOrDefault(t => (string)t.Attribute("name") == name);
                if (table == null)
                    root.Add(table = new XElement("table", new XAttribute("name", name), new XAttribute("key", (string)up.Attribute("_key"))));
                string key = (string)table.Attribute("key");
                string keyValue = (string)up.Attribute(key);
                XElement row = table.Elements("row").FirstOrDefault(r => Same((string)r.Attribute(key), keyValue));
                if (row == null)
                    table.Add(row = new XElement("row"));
                row.RemoveAttributes();
                row.SetAttributeValue("_version", ++version);
                if ((bool?)up.Attribute("_tombstone") == true)
                {
                    row.SetAttributeValue("_tombstone", "true");
                    row.SetAttributeValue(key, keyValue);
                }
                else
                {
                    foreach (XAttribute a in up.Attributes().Where(a => !a.Name.LocalName.StartsWith("_")))
                        row.SetAttributeValue(a.Name, a.Value);
                }
                uploaded.Add(row);
                changed = true;
            }
            root.SetAttributeValue("version", version);
            if (changed)
                data.Save(_dataFile);

            long anchor = 0;
            string anchorText = (string)request.Attribute("anchor");
            if (!string.IsNullOrEmpty(anchorText))
                anchor = long.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(anchorText)), CultureInfo.InvariantCulture);
            var parameters = request.Elements("param").ToDictionary(p => (string)p.Attribute("name"), p => (string)p.Attribute("value"));

            string newAnchor = Convert.ToBase64String(Encoding.UTF8.GetBytes(version.ToString(CultureInfo.InvariantCulture)));
            XElement response = new XElement("sync", new XAttribute("anchor", newAnchor));
            foreach (XElement down in request.Elements("download"))
            {
                string name = (string)down.Attribute("table");
                XElement table = root.Elements("table").FirstOrDefault(t => (string)t.Attribute("name") == name);
                if (table == null)
                    continue;
                string key = (string)table.Attribute("key");
                foreach (XElement row in table.Elements("row"))
                {
                    if ((long)row.Attribute("_version") <= anchor || uploaded.Contains(row)
                        || !parameters.All(p => Belongs(root, table, row, p.Key, p.Value, 0)))
                        continue;
                    var item = new XElement("row", new XAttribute("_table", name),
                        new XAttribute("_id", scopeUrl + name + "(" + key + "=" + KeyText((string)row.Attribute(key)) + ")"));
                    if ((bool?)row.Attribute("_tombstone") == true)
                        item.Add(new XAttribute("_tombstone", "true"));
                    item.Add(row.Attributes().Where(a => !a.Name.LocalName.StartsWith("_")).Select(a => new XAttribute(a)));
                    response.Add(item);
                }
            }
            Log.WriteLine("  {0} uploaded, {1} downloaded, anchor {2}", uploaded.Count, response.Elements().Count(), version);
            return response;
        }

        /// <summary>
        /// A row belongs to the scope parameter when its own column equals the value; a row without the column
        /// belongs where every row it refers to (a column named as another table's key) belongs.
        /// </summary>
        static bool Belongs(XElement root, XElement table, XElement row, string column, string value, int depth)
        {
            XAttribute own = row.Attribute(column);
            if (own != null)
                return Same(own.Value, value);
            if (depth > 3)
                return true;
            foreach (XElement parent in root.Elements("table"))
            {
                string key = (string)parent.Attribute("key");
                XAttribute reference = row.Attribute(key);
                if (parent == table || reference == null || !parent.Elements("row").Any(r => r.Attribute(column) != null))
                    continue;
                XElement target = parent.Elements("row").FirstOrDefault(r => Same((string)r.Attribute(key), reference.Value));
                if (target == null || !Belongs(root, parent, target, column, value, depth + 1))
                    return false;
            }
            return true;
        }

        static bool Same(string a, string b)
        {
            return string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>The key as the client writes it in a row's Id: guid'...' for GUIDs, the plain value otherwise.</summary>
        static string KeyText(string value)
        {
            Guid g;
            return Guid.TryParse(value, out g) ? "guid'" + g + "'" : value;
        }

        public static int Main(string[] args)
        {
            int port;
            if (args.Length < 1 || !int.TryParse(args[0], out port))
            {
                Console.Error.WriteLine("usage: mono SyncServer.exe <port> [<working data file>]");
                return 2;
            }
            string seed = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "server-data.xml");
            string dataFile = Path.GetFullPath(args.Length > 1 ? args[1] : Path.Combine(Path.GetTempPath(), "sync-server-data.xml"));
            new ScopeServer(port, dataFile, seed) { Log = Console.Out }.Start();
            Console.WriteLine("Sync server stand-in on http://127.0.0.1:{0}/, data file {1}", port, dataFile);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
