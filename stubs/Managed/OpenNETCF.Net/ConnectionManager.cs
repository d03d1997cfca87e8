// Stand-in for OpenNETCF.Net.ConnectionManager (the CE Connection Manager): a connection is up while this machine has a network interface up (loopback counts).
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.NetworkInformation;

namespace OpenNETCF.Net
{
    public enum ConnectionMode
    {
        Immediate,
        Background
    }

    public enum ConnectionStatus
    {
        Disconnected,
        Connected
    }

    /// <summary>One network path the connection can use: a network interface of this machine.</summary>
    public class ConnectionDetail
    {
        public string Description { get; set; }
        public ConnectionStatus Status { get; set; }
    }

    public class ConnectionDetailCollection : List<ConnectionDetail>
    {
    }

    public class ConnectionManager
    {
        /// <summary>The destination networks URLs map to: this machine's own or private network, or the internet.</summary>
        public static readonly Guid WorkNetwork = new Guid("a1182988-0d73-439e-87ad-2a5b369f808b");
        public static readonly Guid InternetNetwork = new Guid("436ef144-b4fb-4863-a041-8f905a62c572");

        private readonly object _lock = new object();
        private Guid _destination = Guid.Empty;

        /// <summary>The destination network a URL is reached through (a malformed URL throws).</summary>
        public Guid MapUrl(string url)
        {
            string host = new Uri(url).Host;
            IPAddress address;
            if (host == "localhost" || (IPAddress.TryParse(host, out address) && IsLocal(address)))
                return WorkNetwork;
            return InternetNetwork;
        }

        /// <summary>Connects to the destination when an interface is up; the mode does not change the outcome here.</summary>
        public void Connect(Guid destination, bool exclusive, ConnectionMode mode)
        {
            if (destination != WorkNetwork && destination != InternetNetwork)
                throw new ArgumentException("Unknown destination network " + destination, "destination");
            lock (_lock)
                _destination = UpInterfaces().Count > 0 ? destination : Guid.Empty;
        }

        /// <summary>The interfaces a connection can go through now.</summary>
        public ConnectionDetailCollection GetConnectionDetailItems(bool refresh)
        {
            ConnectionDetailCollection items = new ConnectionDetailCollection();
            foreach (NetworkInterface nic in UpInterfaces())
                items.Add(new ConnectionDetail { Description = nic.Name, Status = ConnectionStatus.Connected });
            return items;
        }

        /// <summary>Connected after a successful Connect until RequestDisconnect, while an interface stays up.</summary>
        public ConnectionStatus Status
        {
            get
            {
                lock (_lock)
                    return _destination != Guid.Empty && UpInterfaces().Count > 0 ? ConnectionStatus.Connected : ConnectionStatus.Disconnected;
            }
        }

        public void RequestDisconnect()
        {
            lock (_lock)
                _destination = Guid.Empty;
        }

        private static bool IsLocal(IPAddress address)
        {
            if (IPAddress.IsLoopback(address)) return true;
            byte[] b = address.GetAddressBytes();
            return b.Length == 4 && (b[0] == 10 || (b[0] == 172 && b[1] >= 16 && b[1] < 32) || (b[0] == 192 && b[1] == 168));
        }

        /// <summary>Interfaces that are up; Linux reports loopback's state as Unknown, so loopback counts unless Down.</summary>
        private static List<NetworkInterface> UpInterfaces()
        {
            List<NetworkInterface> up = new List<NetworkInterface>();
            foreach (NetworkInterface nic in NetworkInterface.GetAllNetworkInterfaces())
            {
                if (nic.OperationalStatus == OperationalStatus.Up ||
                    (nic.NetworkInterfaceType == NetworkInterfaceType.Loopback && nic.OperationalStatus != OperationalStatus.Down))
                    up.Add(nic);
            }
            return up;
        }
    }
}
