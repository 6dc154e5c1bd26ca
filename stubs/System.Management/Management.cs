// Stand-in for System.Management's WMI queries on Win32_NetworkAdapterConfiguration (used by LANRemotingConf):
// answers from this machine's adapters and remembers the settings it was told (EnableStatic, EnableDHCP, leases).
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Text.RegularExpressions;

namespace System.Management
{
    /// <summary>
    /// Runs "SELECT * FROM Win32_NetworkAdapterConfiguration [WHERE Property = value]".
    /// </summary>
    public class ManagementObjectSearcher
    {
        private readonly Match _query;

        public ManagementObjectSearcher(string queryString)
        {
            // Only this one query shape is accepted: the whole class, optionally filtered by a
            // single property equal to a single word. System.Management takes any WQL query, but
            // this stub throws NotSupportedException for anything else.
            _query = Regex.Match(queryString, @"^SELECT \* FROM Win32_NetworkAdapterConfiguration(?: WHERE (\w+) = (\w+))?$", RegexOptions.IgnoreCase);
            if (!_query.Success)
            {
                throw new NotSupportedException("Query not supported here: " + queryString);
            }
        }

        public ManagementObjectCollection Get()
        {
            ManagementObjectCollection found = new ManagementObjectCollection();
            foreach (ManagementObject adapter in ManagementObject.Adapters())
            {
                if (!_query.Groups[1].Success
                    || string.Equals(Convert.ToString(adapter[_query.Groups[1].Value]), _query.Groups[2].Value, StringComparison.OrdinalIgnoreCase))
                {
                    found.Add(adapter);
                }
            }
            return found;
        }
    }

    public class ManagementObjectCollection : List<ManagementObject>
    {
    }

    /// <summary>
    /// One network adapter's configuration. Its settings live as long as the process, keyed by MAC.
    /// </summary>
    public class ManagementObject
    {
        private const uint Success = 0, InvalidSubnetMask = 66, InvalidIPAddress = 70, DhcpNotEnabled = 100;

        private static readonly Dictionary<string, ManagementObject> _known = new Dictionary<string, ManagementObject>();

        private readonly NetworkInterface _adapter;
        private readonly Dictionary<string, object> _properties = new Dictionary<string, object>();

        private ManagementObject(NetworkInterface adapter, string mac)
        {
            _adapter = adapter;
            _properties["MACAddress"] = mac;
            _properties["DHCPEnabled"] = adapter.GetIPProperties().GetIPv4Properties().IsDhcpEnabled;
            _properties["IPEnabled"] = true;
            Lease();
        }

        /// <summary>
        /// The adapters that carry IPv4 (loopback aside), as known so far.
        /// </summary>
        internal static List<ManagementObject> Adapters()
        {
            lock (_known)
            {
                foreach (NetworkInterface adapter in NetworkInterface.GetAllNetworkInterfaces())
                {
                    string mac = string.Join(":", adapter.GetPhysicalAddress().GetAddressBytes().Select(b => b.ToString("X2")).ToArray());
                    if (adapter.NetworkInterfaceType != NetworkInterfaceType.Loopback && mac.Length > 0 && !_known.ContainsKey(mac)
                        && adapter.GetIPProperties().UnicastAddresses.Any(a => a.Address.AddressFamily == AddressFamily.InterNetwork))
                    {
                        _known[mac] = new ManagementObject(adapter, mac);
                    }
                }
                // Adapters stay listed once seen, and their settings stay in memory. Only adapters
                // with an IPv4 address are listed. The real Win32_NetworkAdapterConfiguration
                // class also lists adapters without IP, and it reports the live state.
                return _known.Values.ToList();
            }
        }

        /// <summary>
        /// Takes the adapter's own IPv4 addresses, as a DHCP lease would hand them.
        /// </summary>
        private void Lease()
        {
            IPInterfaceProperties ip = _adapter.GetIPProperties();
            UnicastIPAddressInformation[] v4 = ip.UnicastAddresses.Where(a => a.Address.AddressFamily == AddressFamily.InterNetwork).ToArray();
            _properties["IPAddress"] = v4.Select(a => a.Address.ToString()).ToArray();
            _properties["IPSubnet"] = v4.Select(a => a.IPv4Mask.ToString()).ToArray();
        }

        public object this[string propertyName]
        {
            get
            {
                lock (_known)
                {
                    switch (propertyName)
                    {
                        case "DNSHostName": return IPGlobalProperties.GetIPGlobalProperties().HostName;
                        case "DNSDomain": return _adapter.GetIPProperties().DnsSuffix == "" ? null : _adapter.GetIPProperties().DnsSuffix;
                        // A property this stub never set throws KeyNotFoundException from the
                        // dictionary, where System.Management throws ManagementException.
                        default: return _properties[propertyName];
                    }
                }
            }
        }

        /// <summary>
        /// EnableStatic(string[] addresses, string[] masks), EnableDHCP, RenewDHCPLease and
        /// ReleaseDHCPLease; the result is the method's return code (0 for success).
        /// </summary>
        public object InvokeMethod(string methodName, object[] args)
        {
            lock (_known)
            {
                switch (methodName)
                {
                    case "EnableStatic":
                        string[] addresses = (string[])args[0], masks = (string[])args[1];
                        IPAddress parsed;
                        if (addresses.Length == 0 || !addresses.All(a => IPAddress.TryParse(a, out parsed)))
                            return InvalidIPAddress;
                        if (masks.Length != addresses.Length || !masks.All(m => IPAddress.TryParse(m, out parsed)))
                            return InvalidSubnetMask;
                        // EnableStatic only records the addresses and masks here; unlike WMI,
                        // nothing on the real adapter changes.
                        _properties["IPAddress"] = addresses;
                        _properties["IPSubnet"] = masks;
                        _properties["DHCPEnabled"] = false;
                        return Success;
                    case "EnableDHCP":
                        _properties["DHCPEnabled"] = true;
                        Lease();
                        return Success;
                    case "RenewDHCPLease":
                        if (!(bool)_properties["DHCPEnabled"])
                            return DhcpNotEnabled;
                        Lease();
                        return Success;
                    case "ReleaseDHCPLease":
                        if (!(bool)_properties["DHCPEnabled"])
                            return DhcpNotEnabled;
                        _properties["IPAddress"] = new string[] { "0.0.0.0" };
                        _properties["IPSubnet"] = new string[] { "0.0.0.0" };
                        return Success;
                    default:
                        // An unknown method throws NotSupportedException here, where
                        // System.Management throws ManagementException.
                        throw new NotSupportedException("Method not supported here: " + methodName);
                }
            }
        }
    }
}
