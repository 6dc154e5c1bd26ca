/*
 * Exercises DHCPManager, DNSServer and LANManager through an in-process remoting host, all on one
 * shared server state. Each DHCP test works in its own 10.1.x.0 scope, so scopes left by other
 * tests do not clash. The LAN tests compare against the adapter's real address, since re-enabling
 * DHCP takes that address back.
 */
using System.Linq;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using Utils;
using Xunit;

namespace Security.Tests
{
    /// <summary>
    /// The lab network jobs through DHCPManager, DNSServer and LANManager, against the remoting
    /// host started in this process (port 8081, reached as 127.0.0.1).
    /// </summary>
    public class NetworkManagementTests
    {
        private const string Host = "127.0.0.1";
        private static readonly DHCPManager Dhcp;
        private static readonly DNSServer Dns;
        private static readonly LANManager Lan;
        /// <summary>
        /// This machine's first adapter with an IPv4 address (loopback aside): MAC and address.
        /// </summary>
        private static readonly string Mac, OwnAddress;

        static NetworkManagementTests()
        {
            RemotingHost.Program.Start(new string[0]);
            Dhcp = DHCPManager.GetInstance();
            Dhcp.AddDHCPServer(Host, null);
            Dns = new DNSServer(Host, null);
            Lan = LANManager.GetInstance();
            Lan.AddLANMachine(Host, "8081");
            // Uses the same choice the LAN side makes: not loopback and holding an IPv4 address.
            // First throws if the machine has no such adapter.
            NetworkInterface adapter = NetworkInterface.GetAllNetworkInterfaces().First(n => n.NetworkInterfaceType != NetworkInterfaceType.Loopback
                && n.GetIPProperties().UnicastAddresses.Any(a => a.Address.AddressFamily == AddressFamily.InterNetwork));
            // The MAC is written with hyphens, as the LAN calls receive it.
            Mac = string.Join("-", adapter.GetPhysicalAddress().GetAddressBytes().Select(b => b.ToString("X2")));
            OwnAddress = adapter.GetIPProperties().UnicastAddresses.First(a => a.Address.AddressFamily == AddressFamily.InterNetwork).Address.ToString();
        }

        /// <summary>
        /// Builds an active /24 scope whose clients are named "pc " plus their lease address, and
        /// asserts that the server accepted it.
        /// </summary>
        private static Scope AddScope(string address, params string[] leases)
        {
            Scope scope = new Scope(address, "255.255.255.0", Scope.States.ACTIVE, "lab " + address, Scope.ForceFlag.DHCPNOFORCE);
            scope.Clients.AddRange(leases.Select(lease => new Client { Name = "pc " + lease, Address = lease }));
            Assert.True(Dhcp.AddScope(Host, scope));
            return scope;
        }

        // DHCP

        [Fact]
        public void AddedScopeIsListedUntilDeleted()
        {
            Scope scope = AddScope("10.1.1.0");
            // Adding the same scope a second time is refused.
            Assert.False(Dhcp.AddScope(Host, scope));
            Assert.Equal("lab 10.1.1.0", Dhcp.GetScopes(Host).Single(s => s.Address == "10.1.1.0").Name);
            Assert.True(Dhcp.DelScope(Host, scope));
            Assert.DoesNotContain(Dhcp.GetScopes(Host), s => s.Address == "10.1.1.0");
        }

        [Fact]
        public void ExclusionRangeIsAddedAndRemoved()
        {
            Scope scope = AddScope("10.1.2.0");
            Scope.Range range = new Scope.Range("10.1.2.10", "10.1.2.20");
            Assert.True(Dhcp.ExcludeRangeAdd(Host, scope, range));
            Assert.Equal("10.1.2.20", Dhcp.GetExcludeRange(Host, scope).Single().EndIP);
            Assert.True(Dhcp.ExcludeRangeDel(Host, scope, range));
            Assert.Empty(Dhcp.GetExcludeRange(Host, scope));
        }

        [Fact]
        public void UpdateExcludeRangeReplacesTheRangesAndDropsBadLeases()
        {
            // Trace: leases .5 and .50, and the range .100–.110 added on the server. The scope's
            // own list then gets .1–.9. The update is expected to leave only .1–.9 on the server
            // and to drop lease .5, which falls inside it, keeping .50.
            Scope scope = AddScope("10.1.3.0", "10.1.3.5", "10.1.3.50");
            Dhcp.ExcludeRangeAdd(Host, scope, new Scope.Range("10.1.3.100", "10.1.3.110"));
            scope.ExcludeRanges.Add(new Scope.Range("10.1.3.1", "10.1.3.9"));
            Assert.True(Dhcp.UpdateExcludeRange(Host, scope));
            Assert.Equal("10.1.3.1", Dhcp.GetExcludeRange(Host, scope).Single().StartIP);
            Assert.Equal("10.1.3.50", Dhcp.GetClients(Host, scope).Single().Address);
        }

        [Fact]
        public void OptionAndStateAreSet()
        {
            Scope scope = AddScope("10.1.4.0");
            Assert.True(Dhcp.SetScopeOption(Host, scope, new Scope.Option("003", "IPADDRESS", "10.1.4.1")));
            Assert.Equal("10.1.4.1", Dhcp.GetScopeOptions(Host, scope).Single().OptionValue);
            Assert.True(Dhcp.SetState(Host, scope, Scope.States.DEACTIVE));
            Assert.Equal(Scope.States.DEACTIVE, Dhcp.GetState(Host, scope));
        }

        [Fact]
        public void ClientScopeIsFoundByClientName()
        {
            AddScope("10.1.5.0", "10.1.5.7");
            Assert.Equal("10.1.5.0", Dhcp.GetClientDHCPScope(Host, "pc 10.1.5.7").Address);
            Assert.Equal("10.1.5.7", Dhcp.GetDHCPClientByName(Host, "pc 10.1.5.7").Address);
            // An unknown client name gives null, and so does an unknown host.
            Assert.Null(Dhcp.GetClientDHCPScope(Host, "nobody"));
            Assert.Null(Dhcp.GetScopes("unknown"));
        }

        // DNS

        [Fact]
        public void ZoneIsAddedListedAndDeleted()
        {
            Zone zone = new Zone { Name = "one.lab", Type = Zone.Zone_Type.PRIMARY };
            Assert.True(Dns.ZoneAdd(zone));
            // A zone whose name is already held is refused.
            Assert.False(Dns.ZoneAdd(zone));
            Assert.Contains(Dns.GetZones(), z => z.Name == "one.lab" && z.Type == Zone.Zone_Type.PRIMARY);
            Assert.True(Dns.ZoneDelete(zone));
            Assert.DoesNotContain(Dns.GetZones(), z => z.Name == "one.lab");
        }

        [Fact]
        public void RecordIsAddedListedAndDeleted()
        {
            Zone zone = new Zone { Name = "two.lab" };
            Client record = new Client { Name = "pc1", Address = "10.2.0.1" };
            // && skips RecordAdd if ZoneAdd fails.
            Assert.True(Dns.ZoneAdd(zone) && Dns.RecordAdd(zone, record));
            Assert.Equal("pc1", Dns.GetZones().Single(z => z.Name == "two.lab").Rccords.Single().Name);
            Assert.Equal(new[] { "10.2.0.1" }, Dns.GetAddressByName(record, zone));
            Assert.True(Dns.IsExistsInDNSRecords(record, "two.lab"));
            Assert.True(Dns.RecordDelete(zone, record));
            Assert.False(Dns.IsExistsInDNSRecords(record, "two.lab"));
        }

        // LAN (the adapter's settings are shared by these tests; each leaves it on its own address)

        [Fact]
        public void AdapterAddressAndModeAreRead()
        {
            Client config = Lan.GetLocalIPConfigByMAC(Host, Mac);
            Assert.Equal(OwnAddress, config.Address);
            // The mode is 2 under DHCP and 1 when static, as the later tests also expect.
            Assert.Equal(config.IPMode ? 2u : 1u, Lan.GetLocalIPMode(Host, config.Address));
        }

        [Fact]
        public void StaticAddressIsSetThenDhcpRestored()
        {
            Assert.True(Lan.SetLocalStaticAddress(Host, Mac, "10.3.0.5", "255.255.0.0"));
            Client config = Lan.GetLocalIPConfigByMAC(Host, Mac);
            // The tuples compare element by element, so address, mask and mode are checked in one
            // assert.
            Assert.Equal(("10.3.0.5", "255.255.0.0", false), (config.Address, config.SubnetMask, config.IPMode));
            Assert.Equal(1u, Lan.GetLocalIPMode(Host, "10.3.0.5"));
            Assert.False(Lan.GetLocalDriverMode(Host, Mac));
            Assert.True(Lan.SetLocalDHCP(Host, Mac));
            config = Lan.GetLocalIPConfigByMAC(Host, Mac);
            // Re-enabling DHCP brings back the adapter's own address.
            Assert.Equal((OwnAddress, true), (config.Address, config.IPMode));
            Assert.Equal(2u, Lan.GetLocalIPMode(Host, OwnAddress));
            Assert.True(Lan.GetLocalDriverMode(Host, Mac));
        }

        [Fact]
        public void DhcpLeaseIsReleasedAndRenewed()
        {
            Assert.True(Lan.SetLocalDHCP(Host, Mac));
            Assert.True(Lan.DhcpRelease(Host));
            Assert.Equal("0.0.0.0", Lan.GetLocalIPConfigByMAC(Host, Mac).Address);
            Assert.True(Lan.DhcpRenew(Host));
            Assert.Equal(OwnAddress, Lan.GetLocalIPConfigByMAC(Host, Mac).Address);
        }

        [Fact]
        public void UnknownAdapterOrMachineReportsFailure()
        {
            // A MAC assumed to match no adapter here.
            Assert.Null(Lan.GetLocalIPConfigByMAC(Host, "00-00-5E-00-53-FF"));
            Assert.False(Lan.SetLocalStaticAddress(Host, "00-00-5E-00-53-FF", "10.3.0.5", "255.255.0.0"));
            // An unknown machine gives mode 0.
            Assert.Equal(0u, Lan.GetLocalIPMode("unknown", OwnAddress));
        }
    }
}
