// Stand-in for OpenNETCF.IO.Serial.GPS: reads a GPS receiver over a serial port (System.IO.Ports) and parses NMEA GGA, RMC, GSA and GSV.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Threading;
using PositionT = OpenNETCF.IO.Serial.GPS.Position;
using MovementT = OpenNETCF.IO.Serial.GPS.Movement;
using SatelliteT = OpenNETCF.IO.Serial.GPS.Satellite;

namespace OpenNETCF.IO.Serial.GPS
{
    public enum States { Opening, Running, Stopping, Stopped, AutoDiscovery }
    public enum AutoDiscoverStates { Testing, FailedToOpen, Opened, NoGPSDetected }
    public enum StatusType { NotSet, Warning, OK }
    public enum Fix_TypeMode { NotSet, GPS, DSPS }
    public enum CardinalDirection { North, East, South, West }

    public class GpsCommStateEventArgs : EventArgs
    {
        public GpsCommStateEventArgs(States state) { State = state; }
        public States State { get; private set; }
    }

    public class GpsSentenceEventArgs : EventArgs
    {
        public GpsSentenceEventArgs(string sentence) { Sentence = sentence; }
        public string Sentence { get; private set; }
    }

    public class Position
    {
        public decimal Latitude_Decimal { get; set; }
        public decimal Longitude_Decimal { get; set; }
        public CardinalDirection DirectionLatitude { get; set; }
        public CardinalDirection DirectionLongitude { get; set; }
        public decimal Altitude { get; set; }
        public PositionT clone() { return (PositionT)MemberwiseClone(); }
    }

    public class Movement
    {
        /// <summary>Course over ground in degrees.</summary>
        public decimal Compass { get; set; }
        public decimal SpeedKnots { get; set; }
        public decimal SpeedMph { get { return Math.Round(SpeedKnots * 1.150779m, 3); } }
        public decimal SpeedKph { get { return Math.Round(SpeedKnots * 1.852m, 3); } }
    }

    public class Satellite
    {
        public int ID { get; set; }
        public int SNR { get; set; }
        public bool Active { get; set; }
        public int Azimuth { get; set; }
        public int Elevation { get; set; }
        public int Channel { get; set; }
    }

    public delegate void GpsAutoDiscoveryEventHandler(object sender, AutoDiscoverStates state, string port, BaudRates bauds);
    public delegate void GpsCommStateEventHandler(object sender, GpsCommStateEventArgs e);
    public delegate void GpsSentenceEventHandler(object sender, GpsSentenceEventArgs e);
    public delegate void PositionEventHandler(object sender, PositionT pos);
    public delegate void MovementEventHandler(object sender, MovementT mov);
    public delegate void SatelliteEventHandler(object sender, SatelliteT[] satellites);
    public delegate void ErrorEventHandler(object sender, Exception exception, string message, string gps_data);

    /// <summary>Events are raised on the reader thread. Stop only asks the reader to end; it raises Stopping and
    /// Stopped itself, so a handler may block on the UI thread while Stop's caller waits.</summary>
    public class GPS
    {
        public string ComPort = "COM1:";
        public long BaudRate = 4800;
        public int ByteSize = 8;
        public int StopBits;
        public int Parity;

        public StatusType GpsState { get; private set; }
        public Fix_TypeMode FixTypeMode { get; private set; }
        public decimal Hdop { get; private set; }
        public decimal Pdop { get; private set; }
        public decimal Vdop { get; private set; }

        public event GpsAutoDiscoveryEventHandler GpsAutoDiscovery;
        public event GpsCommStateEventHandler GpsCommState;
        public event GpsSentenceEventHandler GpsSentence;
        public event GpsSentenceEventHandler GpsSentenceNonNMEA;
        public event PositionEventHandler Position;
        public event MovementEventHandler Movement;
        public event SatelliteEventHandler Satellite;
        public event ErrorEventHandler Error;

        private SerialLink port;
        private volatile bool stopRequested;
        private Thread reader;
        private readonly HashSet<int> activeIds = new HashSet<int>();
        private readonly List<SatelliteT> inView = new List<SatelliteT>();
        private static readonly Encoding Latin1 = Encoding.GetEncoding(28591);

        public void Start()
        {
            if (reader != null) return;
            stopRequested = false;
            GpsState = StatusType.NotSet;
            reader = new Thread(Run) { IsBackground = true, Name = "GPS reader" };
            reader.Start();
        }

        public void Stop() { stopRequested = true; }

        public void SendGpsMessage(string message) { SendGpsMessage(Latin1.GetBytes(message)); }

        public void SendGpsMessage(byte[] message)
        {
            SerialLink p = port;
            if (p == null) throw new InvalidOperationException("GPS port is not open");
            p.Write(message);
        }

        private void Run()
        {
            CommState(States.Opening);
            try
            {
                port = PortNames.Open(ComPort, (int)BaudRate, ByteSize, Parity, StopBits);
            }
            catch (Exception ex)
            {
                if (Error != null) Error(this, ex, "Could not open " + ComPort + ": " + ex.Message, "");
                port = null;
                reader = null;
                CommState(States.Stopped);
                return;
            }
            CommState(States.Running);
            var buffer = new List<byte>();
            byte[] chunk = new byte[512];
            while (!stopRequested)
            {
                int n;
                try { n = port.Read(chunk, 200); }
                catch (Exception ex)
                {
                    if (Error != null) Error(this, ex, ex.Message, "");
                    break;
                }
                for (int i = 0; i < n; i++) buffer.Add(chunk[i]);
                Split(buffer);
            }
            CommState(States.Stopping);
            try { port.Dispose(); } catch (Exception) { }
            port = null;
            reader = null;
            CommState(States.Stopped);
        }

        private void CommState(States state)
        {
            if (GpsCommState != null) GpsCommState(this, new GpsCommStateEventArgs(state));
        }

        /// <summary>Takes whole NMEA lines ($...CRLF) and u-blox binary frames (B5 62 class id len16 payload ck_a ck_b) off the buffer.</summary>
        private void Split(List<byte> b)
        {
            while (b.Count > 0)
            {
                if (b[0] == (byte)'$')
                {
                    int end = b.IndexOf((byte)'\n');
                    if (end < 0) return;
                    string line = Latin1.GetString(b.GetRange(0, end).ToArray()).TrimEnd('\r');
                    b.RemoveRange(0, end + 1);
                    Nmea(line);
                }
                else if (b[0] == 0xB5)
                {
                    if (b.Count < 6) return;
                    if (b[1] != 0x62) { b.RemoveAt(0); continue; }
                    int len = 8 + (b[4] | (b[5] << 8));
                    if (b.Count < len) return;
                    string frame = Latin1.GetString(b.GetRange(0, len).ToArray());
                    b.RemoveRange(0, len);
                    if (GpsSentenceNonNMEA != null) GpsSentenceNonNMEA(this, new GpsSentenceEventArgs(frame));
                }
                else b.RemoveAt(0);
            }
        }

        private void Nmea(string line)
        {
            int star = line.IndexOf('*');
            if (star > 0)
            {
                int sum = 0;
                for (int i = 1; i < star; i++) sum ^= line[i];
                if (!string.Equals(sum.ToString("X2"), line.Substring(star + 1).Trim(), StringComparison.OrdinalIgnoreCase))
                {
                    if (Error != null) Error(this, null, "Checksum error", line);
                    return;
                }
            }
            if (GpsSentence != null) GpsSentence(this, new GpsSentenceEventArgs(line));
            string[] f = (star > 0 ? line.Substring(0, star) : line).Split(',');
            if (f[0].Length < 6) return;
            try
            {
                switch (f[0].Substring(3))
                {
                    case "GGA": Gga(f); break;
                    case "RMC": Rmc(f); break;
                    case "GSA": Gsa(f); break;
                    case "GSV": Gsv(f); break;
                }
            }
            catch (Exception ex)
            {
                if (Error != null) Error(this, ex, "Bad sentence: " + ex.Message, line);
            }
        }

        private static decimal Num(string s) { return s == "" ? 0m : decimal.Parse(s, CultureInfo.InvariantCulture); }
        private static int Int(string s) { return s == "" ? 0 : int.Parse(s, CultureInfo.InvariantCulture); }

        /// <summary>NMEA (d)ddmm.mmmm to decimal degrees.</summary>
        private static decimal Degrees(string s)
        {
            decimal v = Num(s);
            decimal deg = Math.Floor(v / 100m);
            return Math.Round(deg + (v - deg * 100m) / 60m, 7);
        }

        // $GPGGA,time,lat,N,lon,E,quality,sats,hdop,alt,M,...
        private void Gga(string[] f)
        {
            int quality = Int(f[6]);
            GpsState = f[1] == "" ? StatusType.NotSet : quality == 0 ? StatusType.Warning : StatusType.OK;
            FixTypeMode = quality == 0 ? Fix_TypeMode.NotSet : quality == 2 ? Fix_TypeMode.DSPS : Fix_TypeMode.GPS;
            var pos = new PositionT
            {
                Latitude_Decimal = Degrees(f[2]),
                DirectionLatitude = f[3] == "S" ? CardinalDirection.South : CardinalDirection.North,
                Longitude_Decimal = Degrees(f[4]),
                DirectionLongitude = f[5] == "W" ? CardinalDirection.West : CardinalDirection.East,
                Altitude = Num(f[9])
            };
            if (Position != null) Position(this, pos);
        }

        // $GPRMC,time,status,lat,N,lon,E,knots,course,date,...
        private void Rmc(string[] f)
        {
            if (f[2] != "A") GpsState = StatusType.Warning;
            var mov = new MovementT { SpeedKnots = Num(f[7]), Compass = Num(f[8]) };
            if (Movement != null) Movement(this, mov);
        }

        // $GPGSA,mode,fix,prn x12,pdop,hdop,vdop
        private void Gsa(string[] f)
        {
            activeIds.Clear();
            for (int i = 3; i <= 14; i++) if (f[i] != "") activeIds.Add(Int(f[i]));
            Pdop = Num(f[15]); Hdop = Num(f[16]); Vdop = Num(f[17]);
        }

        // $GPGSV,total,number,inview,(prn,elev,az,snr) x up to 4; Satellite is raised after the last message.
        private void Gsv(string[] f)
        {
            int total = Int(f[1]), number = Int(f[2]);
            if (number == 1) inView.Clear();
            for (int i = 4; i + 2 < f.Length; i += 4)
            {
                if (f[i] == "") continue;
                int id = Int(f[i]);
                inView.Add(new SatelliteT
                {
                    ID = id, Elevation = Int(f[i + 1]), Azimuth = Int(f[i + 2]),
                    SNR = i + 3 < f.Length ? Int(f[i + 3]) : 0, Active = activeIds.Contains(id), Channel = inView.Count + 1
                });
            }
            if (number == total && Satellite != null) Satellite(this, inView.ToArray());
        }
    }
}
