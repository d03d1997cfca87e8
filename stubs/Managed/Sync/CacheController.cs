// Stand-in for the sync client toolkit's CacheController (Microsoft.Samples.Synchronization.ClientServices): a refresh posts the provider's changes and anchor to the scope URL and hands the answer back.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Xml.Linq;

namespace Microsoft.Samples.Synchronization.ClientServices
{
    [Flags]
    public enum SyncOperations
    {
        Download = 1,
        Upload = 2
    }

    public class CacheRefreshStatistics
    {
        public int TotalDownloads { get; internal set; }
        public int TotalUploads { get; internal set; }
    }

    /// <summary>The entity types a scope syncs (by class name = table name) and the scope's filter parameters.</summary>
    public class CacheControllerBehavior
    {
        internal readonly Dictionary<string, Type> Types = new Dictionary<string, Type>();
        internal readonly Dictionary<string, string> ScopeParameters = new Dictionary<string, string>();

        public void AddType<T>() where T : IOfflineEntity
        {
            Types[typeof(T).Name] = typeof(T);
        }

        public void AddScopeParameters(string key, string value)
        {
            ScopeParameters[key] = value;
        }
    }

    /// <summary>
    /// One Refresh is one POST of &lt;sync anchor&gt; with &lt;param/&gt;, &lt;download table/&gt; and the &lt;upload&gt; rows
    /// to the scope URL; the answer's &lt;row/&gt; elements become entities of the registered types. Rows travel as
    /// attributes: the entity's public properties (absent = null) and _table, _key, _id, _tombstone.
    /// </summary>
    public class CacheController
    {
        readonly Uri _serviceUri;
        readonly string _scopeName;
        readonly OfflineSyncProvider _provider;
        readonly SyncOperations _operations;
        readonly CacheControllerBehavior _behavior = new CacheControllerBehavior();

        public CacheController(Uri serviceUri, string scopeName, OfflineSyncProvider provider, SyncOperations operations)
        {
            _serviceUri = serviceUri;
            _scopeName = scopeName;
            _provider = provider;
            _operations = operations;
        }

        public CacheControllerBehavior ControllerBehavior
        {
            get { return _behavior; }
        }

        public CacheRefreshStatistics Refresh()
        {
            var stats = new CacheRefreshStatistics();
            Guid state = Guid.NewGuid();
            bool upload = (_operations & SyncOperations.Upload) != 0;
            bool download = (_operations & SyncOperations.Download) != 0;

            var request = new XElement("sync", new XAttribute("scope", _scopeName));
            byte[] anchor = _provider.GetServerBlob();
            if (anchor != null)
                request.Add(new XAttribute("anchor", Convert.ToBase64String(anchor)));
            foreach (var p in _behavior.ScopeParameters)
                request.Add(new XElement("param", new XAttribute("name", p.Key), new XAttribute("value", p.Value ?? "")));
            if (download)
                foreach (string table in _behavior.Types.Keys)
                    request.Add(new XElement("download", new XAttribute("table", table)));
            List<IOfflineEntity> changes = upload ? _provider.GetChanges(state).ToList() : new List<IOfflineEntity>();
            if (changes.Count > 0)
                request.Add(new XElement("upload", changes.Select(ToRow)));

            XElement response = Post(request);

            if (changes.Count > 0)
                _provider.OnChangesUploaded(state);
            stats.TotalUploads = changes.Count;
            if (download)
            {
                List<IOfflineEntity> entities = response.Elements("row").Select(FromRow).ToList();
                _provider.SaveDownloadedChanges(Convert.FromBase64String((string)response.Attribute("anchor")), entities);
                stats.TotalDownloads = entities.Count;
            }
            return stats;
        }

        XElement Post(XElement request)
        {
            var http = (HttpWebRequest)WebRequest.Create(_serviceUri);
            http.Method = "POST";
            http.ContentType = "text/xml; charset=utf-8";
            byte[] body = Encoding.UTF8.GetBytes(request.ToString(SaveOptions.DisableFormatting));
            http.ContentLength = body.Length;
            try
            {
                using (Stream s = http.GetRequestStream())
                    s.Write(body, 0, body.Length);
                using (WebResponse response = http.GetResponse())
                using (var reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8))
                    return XElement.Parse(reader.ReadToEnd());
            }
            catch (WebException ex) when (ex.Response != null)
            {
                string text;
                using (var reader = new StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8))
                    text = reader.ReadToEnd();
                throw new WebException("Sync of scope " + _scopeName + " failed: " + text, ex, ex.Status, ex.Response);
            }
        }

        static IEnumerable<PropertyInfo> Columns(Type type)
        {
            return type.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0 && p.Name != "ServiceMetadata");
        }

        static XElement ToRow(IOfflineEntity entity)
        {
            Type type = entity.GetType();
            PropertyInfo key = Columns(type).First(p => p.IsDefined(typeof(KeyAttribute), true));
            var row = new XElement("row", new XAttribute("_table", type.Name), new XAttribute("_key", key.Name));
            OfflineEntityMetadata meta = entity.ServiceMetadata;
            if (meta != null && meta.Id != null)
                row.Add(new XAttribute("_id", meta.Id));
            if (meta != null && meta.IsTombstone)
                row.Add(new XAttribute("_tombstone", "true"));
            foreach (PropertyInfo p in Columns(type))
            {
                object value = p.GetValue(entity, null);
                if (value != null)
                    row.Add(new XAttribute(p.Name, ToText(value)));
            }
            return row;
        }

        IOfflineEntity FromRow(XElement row)
        {
            Type type = _behavior.Types[(string)row.Attribute("_table")];
            var entity = (IOfflineEntity)Activator.CreateInstance(type);
            foreach (PropertyInfo p in Columns(type))
            {
                XAttribute a = row.Attribute(p.Name);
                if (a != null)
                    p.SetValue(entity, FromText(a.Value, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType), null);
            }
            // Downloaded rows get only the tombstone flag and Id from the answer, and their ETag
            // and EditUri stay null. The toolkit fills both from the server's entry.
            entity.ServiceMetadata = new OfflineEntityMetadata((bool?)row.Attribute("_tombstone") == true, (string)row.Attribute("_id"), null, null);
            return entity;
        }

        static string ToText(object value)
        {
            if (value is DateTime)
                return ((DateTime)value).ToString("yyyy-MM-dd'T'HH:mm:ss.fff", CultureInfo.InvariantCulture);
            if (value is bool)
                return (bool)value ? "true" : "false";
            if (value is byte[])
                return Convert.ToBase64String((byte[])value);
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        static object FromText(string text, Type type)
        {
            if (type == typeof(string))
                return text;
            if (type == typeof(Guid))
                return new Guid(text);
            if (type == typeof(DateTime))
                return DateTime.Parse(text, CultureInfo.InvariantCulture);
            if (type == typeof(bool))
                return text == "1" || text.Equals("true", StringComparison.OrdinalIgnoreCase);
            if (type == typeof(byte[]))
                return Convert.FromBase64String(text);
            return Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
        }
    }
}
