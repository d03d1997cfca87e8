// Stand-in for Innovatrics.IEngine (IDKit, User, Fingerprint, SearchResult): an in-memory matcher comparing ridge-orientation templates made from the sensor's images.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace Innovatrics.IEngine
{
    public enum TemplateFormat
    {
        ISO = 1,
        Ansi = 2
    }

    public class IEngineException : Exception
    {
        public IEngineException(string message) : base(message) { }
    }

    /// <summary>A print's template: a grid of blocks, each either background or the local ridge
    /// direction (0..pi). Serialised as "IEST", version 1, format, columns, rows, then one byte per
    /// block (0 = background, 1..255 = direction).</summary>
    internal class OrientationTemplate
    {
        internal const int Columns = 16, Rows = 20;
        private static readonly byte[] Magic = { (byte)'I', (byte)'E', (byte)'S', (byte)'T' };
        private const int HeaderLength = 8;

        private readonly byte[] _blocks;

        private OrientationTemplate(byte[] blocks) { _blocks = blocks; }

        /// <summary>Foreground blocks with a clear ridge direction, as a share of all blocks (0..1),
        /// weighted by how clear the direction is.</summary>
        internal double Clarity { get; private set; }

        internal static OrientationTemplate FromImage(Bitmap image)
        {
            int w = image.Width, h = image.Height;
            double[,] gray = ReadGray(image);
            byte[] blocks = new byte[Columns * Rows];
            double clarity = 0;
            for (int by = 0; by < Rows; by++)
                for (int bx = 0; bx < Columns; bx++)
                {
                    int x0 = bx * w / Columns, x1 = (bx + 1) * w / Columns;
                    int y0 = by * h / Rows, y1 = (by + 1) * h / Rows;
                    double vx = 0, vy = 0, energy = 0, sum = 0, sum2 = 0;
                    int n = 0;
                    for (int y = Math.Max(1, y0); y < Math.Min(h - 1, y1); y++)
                        for (int x = Math.Max(1, x0); x < Math.Min(w - 1, x1); x++)
                        {
                            double gx = gray[y, x + 1] - gray[y, x - 1];
                            double gy = gray[y + 1, x] - gray[y - 1, x];
                            vx += 2 * gx * gy;
                            vy += gx * gx - gy * gy;
                            energy += gx * gx + gy * gy;
                            sum += gray[y, x];
                            sum2 += gray[y, x] * gray[y, x];
                            n++;
                        }
                    if (n == 0 || energy <= 0) continue;
                    double mean = sum / n;
                    double deviation = Math.Sqrt(Math.Max(0, sum2 / n - mean * mean));
                    double coherence = Math.Sqrt(vx * vx + vy * vy) / energy;
                    // Ridges: enough contrast and one clear direction; else background.
                    if (deviation < 0.08 || coherence < 0.3) continue;
                    double ridge = 0.5 * Math.Atan2(vx, vy) + Math.PI / 2; // gradient direction + 90 degrees
                    ridge = ((ridge % Math.PI) + Math.PI) % Math.PI;
                    blocks[by * Columns + bx] = (byte)(1 + Math.Min(254, (int)Math.Round(ridge / Math.PI * 254)));
                    clarity += coherence;
                }
            return new OrientationTemplate(blocks) { Clarity = clarity / blocks.Length };
        }

        private static double[,] ReadGray(Bitmap image)
        {
            int w = image.Width, h = image.Height;
            double[,] gray = new double[h, w];
            using (Bitmap rgb = new Bitmap(w, h, PixelFormat.Format32bppArgb))
            {
                using (Graphics g = Graphics.FromImage(rgb)) g.DrawImage(image, 0, 0, w, h);
                BitmapData data = rgb.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
                try
                {
                    byte[] row = new byte[w * 4];
                    for (int y = 0; y < h; y++)
                    {
                        Marshal.Copy(new IntPtr(data.Scan0.ToInt64() + (long)y * data.Stride), row, 0, row.Length);
                        for (int x = 0; x < w; x++)
                            gray[y, x] = (0.114 * row[4 * x] + 0.587 * row[4 * x + 1] + 0.299 * row[4 * x + 2]) / 255.0;
                    }
                }
                finally
                {
                    rgb.UnlockBits(data);
                }
            }
            return gray;
        }

        internal byte[] ToBytes(TemplateFormat format)
        {
            byte[] bytes = new byte[HeaderLength + _blocks.Length];
            Array.Copy(Magic, bytes, Magic.Length);
            bytes[4] = 1;
            bytes[5] = (byte)format;
            bytes[6] = Columns;
            bytes[7] = Rows;
            Array.Copy(_blocks, 0, bytes, HeaderLength, _blocks.Length);
            return bytes;
        }

        /// <summary>Reads a template; format null accepts either format, else it must match.</summary>
        internal static OrientationTemplate FromBytes(byte[] bytes, TemplateFormat? format)
        {
            if (bytes == null || bytes.Length != HeaderLength + Columns * Rows
                || bytes[0] != Magic[0] || bytes[1] != Magic[1] || bytes[2] != Magic[2] || bytes[3] != Magic[3]
                || bytes[4] != 1 || bytes[6] != Columns || bytes[7] != Rows
                || !Enum.IsDefined(typeof(TemplateFormat), (int)bytes[5]))
                throw new IEngineException("Invalid template data");
            if (format.HasValue && bytes[5] != (byte)format.Value)
                throw new IEngineException("Template is not in " + format.Value + " format");
            byte[] blocks = new byte[Columns * Rows];
            Array.Copy(bytes, HeaderLength, blocks, 0, blocks.Length);
            return new OrientationTemplate(blocks);
        }

        /// <summary>Similarity 0..1: the best, over small shifts, of the mean agreement of ridge
        /// direction (cos of twice the angle difference, floored at 0) on blocks that are ridges in
        /// both, scaled down when the two prints overlap on less than half of their ridge area.</summary>
        internal double Similarity(OrientationTemplate other)
        {
            int countA = Foreground(this), countB = Foreground(other);
            if (countA == 0 || countB == 0) return 0;
            double best = 0;
            for (int dy = -3; dy <= 3; dy++)
                for (int dx = -3; dx <= 3; dx++)
                {
                    double agreement = 0;
                    int overlap = 0;
                    for (int y = 0; y < Rows; y++)
                        for (int x = 0; x < Columns; x++)
                        {
                            int x2 = x + dx, y2 = y + dy;
                            if (x2 < 0 || y2 < 0 || x2 >= Columns || y2 >= Rows) continue;
                            byte a = _blocks[y * Columns + x], b = other._blocks[y2 * Columns + x2];
                            if (a == 0 || b == 0) continue;
                            double diff = (a - b) / 254.0 * Math.PI;
                            agreement += Math.Max(0, Math.Cos(2 * diff));
                            overlap++;
                        }
                    if (overlap == 0) continue;
                    double coverage = Math.Min(1, overlap / (0.5 * Math.Min(countA, countB)));
                    best = Math.Max(best, agreement / overlap * coverage);
                }
            return best;
        }

        private static int Foreground(OrientationTemplate t)
        {
            int n = 0;
            foreach (byte b in t._blocks) if (b != 0) n++;
            return n;
        }
    }

    /// <summary>A print read from an image.</summary>
    public class Fingerprint
    {
        internal readonly OrientationTemplate Template;

        public Fingerprint(Bitmap image)
        {
            if (image == null) throw new ArgumentNullException("image");
            Template = OrientationTemplate.FromImage(image);
        }

        /// <summary>0..100: how much of the image shows clear ridges.</summary>
        public int Quality
        {
            get { return (int)Math.Round(Math.Min(1.0, Template.Clarity / 0.5) * 100); }
        }

        /// <summary>
        /// With either format this stub writes its own orientation-grid layout, so ISO and Ansi
        /// exports differ only in the format byte. The real SDK writes ISO/IEC 19794-2 or ANSI
        /// INCITS 378 minutiae records for these formats.
        /// </summary>
        public byte[] ExportTemplate(TemplateFormat format)
        {
            return Template.ToBytes(format);
        }
    }

    /// <summary>A person: the templates of their prints and the caller's own CustomData.</summary>
    public class User
    {
        internal readonly List<OrientationTemplate> Templates = new List<OrientationTemplate>();

        public byte[] CustomData { get; set; }

        /// <summary>
        /// Only the layout ToBytes writes is accepted. A genuine ISO or ANSI minutiae template,
        /// which the real SDK imports, fails the header check here and throws
        /// IEngineException("Invalid template data").
        /// </summary>
        public void ImportTemplate(byte[] data)
        {
            Templates.Add(OrientationTemplate.FromBytes(data, null));
        }

        public void ImportTemplate(byte[] data, TemplateFormat format)
        {
            Templates.Add(OrientationTemplate.FromBytes(data, format));
        }
    }

    public class SearchMatch
    {
        internal SearchMatch(bool valid, int id, double score)
        {
            Valid = valid;
            Id = id;
            Score = score;
        }

        /// <summary>True when the best user's similarity reached the match threshold.</summary>
        public bool Valid { get; private set; }
        public int Id { get; private set; }
        /// <summary>Similarity 0..1 of the best user.</summary>
        public double Score { get; private set; }
    }

    public class SearchResult
    {
        internal SearchResult(SearchMatch best) { Best = best; }
        public SearchMatch Best { get; private set; }
    }

    /// <summary>The matcher: users registered in memory (after Connect("Type=Memory")), found by the
    /// similarity of a probe print to any of their templates. A match needs similarity of at least
    /// env IENGINE_THRESHOLD (default 0.8).</summary>
    public class IDKit
    {
        private static readonly IDKit s_instance = new IDKit();
        private readonly Dictionary<int, User> _users = new Dictionary<int, User>();
        private bool _connected;
        private int _nextId = 1;

        private IDKit() { }

        public static IDKit GetInstance()
        {
            return s_instance;
        }

        public bool StoreImages { get; set; }

        public void Connect(string connectionString)
        {
            if (connectionString == null || connectionString.Replace(" ", "").IndexOf("Type=Memory", StringComparison.OrdinalIgnoreCase) < 0)
                throw new IEngineException("Only an in-memory database is supported: " + connectionString);
            lock (_users) _connected = true;
        }

        public void ClearDatabase()
        {
            lock (_users)
            {
                CheckConnected();
                _users.Clear();
            }
        }

        /// <summary>Stores a copy of the user's templates and CustomData; returns the user's id.</summary>
        public int RegisterUser(User user)
        {
            if (user == null) throw new ArgumentNullException("user");
            lock (_users)
            {
                CheckConnected();
                User copy = new User { CustomData = user.CustomData };
                copy.Templates.AddRange(user.Templates);
                int id = _nextId++;
                _users.Add(id, copy);
                return id;
            }
        }

        public User GetUser(int id)
        {
            lock (_users)
            {
                CheckConnected();
                User user;
                if (!_users.TryGetValue(id, out user)) throw new IEngineException("No user with id " + id);
                return user;
            }
        }

        public SearchResult Find(Fingerprint probe)
        {
            if (probe == null) throw new ArgumentNullException("probe");
            lock (_users)
            {
                CheckConnected();
                int bestId = 0;
                double bestScore = 0;
                foreach (KeyValuePair<int, User> entry in _users)
                    foreach (OrientationTemplate t in entry.Value.Templates)
                    {
                        double score = probe.Template.Similarity(t);
                        if (score > bestScore) { bestScore = score; bestId = entry.Key; }
                    }
                return new SearchResult(new SearchMatch(bestScore >= Threshold, bestId, bestScore));
            }
        }

        /// <summary>An 8-bit grey image (one byte per pixel, row by row) as a bitmap.</summary>
        public Bitmap ConvertRaw2Bmp(byte[] raw, int width, int height)
        {
            if (raw == null || width <= 0 || height <= 0 || raw.Length < width * height)
                throw new IEngineException("Raw image is smaller than " + width + "x" + height);
            Bitmap bmp = new Bitmap(width, height, PixelFormat.Format32bppArgb);
            BitmapData data = bmp.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            try
            {
                byte[] row = new byte[width * 4];
                for (int y = 0; y < height; y++)
                {
                    for (int x = 0; x < width; x++)
                    {
                        byte v = raw[y * width + x];
                        row[4 * x] = row[4 * x + 1] = row[4 * x + 2] = v;
                        row[4 * x + 3] = 255;
                    }
                    Marshal.Copy(row, 0, new IntPtr(data.Scan0.ToInt64() + (long)y * data.Stride), row.Length);
                }
            }
            finally
            {
                bmp.UnlockBits(data);
            }
            return bmp;
        }

        private static double Threshold
        {
            get
            {
                double t;
                string s = Environment.GetEnvironmentVariable("IENGINE_THRESHOLD");
                return double.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out t) ? t : 0.8;
            }
        }

        private void CheckConnected()
        {
            if (!_connected) throw new IEngineException("Not connected to a database");
        }
    }
}
