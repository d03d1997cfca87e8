// GPS receiver stand-in: sends the NMEA epochs of a track file once per interval on stdout and answers the commands GALBERA writes (stdin).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;

static class GpsReceiver
{
    static readonly object writeLock = new object();
    static readonly Stream stdout = Console.OpenStandardOutput();
    static volatile int epoch;
    static byte sbasMode = 1;

    /// <summary>GpsReceiver.exe track.nmea [interval ms]. An epoch starts at each GGA sentence; the track loops.</summary>
    static int Main(string[] args)
    {
        if (args.Length < 1) { Console.Error.WriteLine("usage: GpsReceiver.exe track.nmea [interval-ms]"); return 2; }
        var epochs = new List<List<string>>();
        foreach (string line in File.ReadAllLines(args[0]).Where(l => l.StartsWith("$")))
        {
            if (line.Substring(3).StartsWith("GGA") || epochs.Count == 0) epochs.Add(new List<string>());
            epochs[epochs.Count - 1].Add(line);
        }
        int interval = args.Length > 1 ? int.Parse(args[1]) : 1000;
        new Thread(ReadCommands) { IsBackground = true }.Start();
        Log("playing " + epochs.Count + " epochs from " + args[0] + " every " + interval + " ms");
        while (true)
        {
            int e = epoch;
            epoch = (e + 1) % epochs.Count;
            Write(Encoding.ASCII.GetBytes(string.Join("\r\n", epochs[e]) + "\r\n"));
            Thread.Sleep(interval);
        }
    }

    static void Log(string s) { Console.Error.WriteLine("GpsReceiver: " + s); }

    static void Write(byte[] data)
    {
        lock (writeLock) { stdout.Write(data, 0, data.Length); stdout.Flush(); }
    }

    /// <summary>
    /// A cold start in this stub only replays the track from its first epoch and keeps reporting
    /// positions at once. A real receiver clears its stored data and reports no position until it
    /// has a new fix.
    /// </summary>
    static void ColdStart() { epoch = 0; Log("cold start: position and almanac cleared"); }

    /// <summary>Reads NMEA commands ($...CRLF) and u-blox binary frames (B5 62 ...) from stdin.</summary>
    static void ReadCommands()
    {
        Stream stdin = Console.OpenStandardInput();
        var buf = new List<byte>();
        byte[] chunk = new byte[256];
        int n;
        while ((n = stdin.Read(chunk, 0, chunk.Length)) > 0)
        {
            buf.AddRange(chunk.Take(n));
            while (buf.Count > 0)
            {
                if (buf[0] == (byte)'$')
                {
                    int end = buf.IndexOf((byte)'\n');
                    if (end < 0) break;
                    Nmea(Encoding.ASCII.GetString(buf.Take(end).ToArray()).Trim());
                    buf.RemoveRange(0, end + 1);
                }
                else if (buf[0] == 0xB5)
                {
                    if (buf.Count < 6) break;
                    if (buf[1] != 0x62) { buf.RemoveAt(0); continue; }
                    int len = 8 + (buf[4] | buf[5] << 8);
                    if (buf.Count < len) break;
                    Ubx(buf.Take(len).ToArray());
                    buf.RemoveRange(0, len);
                }
                else buf.RemoveAt(0);
            }
        }
    }

    static void Nmea(string line)
    {
        Log("command " + line);
        if (line.StartsWith("$PSRF104")) ColdStart();
        else if (line.StartsWith("$PSRF151,")) { sbasMode = (byte)(line.StartsWith("$PSRF151,01") ? 1 : 0); Log("WAAS " + (sbasMode == 1 ? "on" : "off")); }
    }

    static byte[] Frame(byte cls, byte id, params byte[] payload)
    {
        var f = new List<byte> { 0xB5, 0x62, cls, id, (byte)payload.Length, (byte)(payload.Length >> 8) };
        f.AddRange(payload);
        byte a = 0, b = 0;
        for (int i = 2; i < f.Count; i++) { a += f[i]; b += a; }
        f.Add(a); f.Add(b);
        return f.ToArray();
    }

    static void Ubx(byte[] f)
    {
        byte cls = f[2], id = f[3];
        byte[] payload = f.Skip(6).Take(f.Length - 8).ToArray();
        Log("command UBX " + BitConverter.ToString(f));
        if (!Frame(cls, id, payload).SequenceEqual(f)) { Log("bad checksum"); Write(Frame(5, 0, cls, id)); return; }
        // Only CFG messages get an answer here. A real u-blox receiver also answers a poll (an
        // empty-payload frame) of a NAV message with that message, which this stub never does.
        if (cls != 6) return;
        if (id == 0x16 && payload.Length == 0)
        {
            Write(Frame(6, 0x16, sbasMode, 7, 3, 0, 0, 0, 0, 0));
            Log("SBAS " + (sbasMode == 1 ? "enabled" : "disabled") + " reported");
        }
        else if (id == 0x16) { sbasMode = (byte)(payload[0] & 1); Log("SBAS " + (sbasMode == 1 ? "enabled" : "disabled")); }
        else if (id == 0x04) ColdStart();
        Write(Frame(5, 1, cls, id));
    }
}
