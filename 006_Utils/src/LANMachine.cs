using System;
using ThreadManager;

namespace Utils
{
    /// <summary>
    /// Serializable so the machine entry can cross a remoting boundary. The proxy in _localService
    /// is created once, in the constructor.
    /// </summary>
    [ThreadSafeAttribute(ThreadManager.AllowedUsage.InstanceSafe)]
    [Serializable]
    public class LANMachine
    {
        private string _controlIP;

        private LANRemotingConf _localService;

        public LANMachine(string controlIP, string port)
        {
            _controlIP = controlIP;
            // Activator.GetObject only builds a TCP remoting proxy and does not contact the host,
            // so an unreachable machine is not detected until the first call.
            _localService = (LANRemotingConf)Activator.GetObject(typeof(LANRemotingConf), 
                "tcp://" + controlIP + ":" + port + "/LANRemotingConf");
        }


        /// <summary>
        /// Gets the DNS domain associate with the DHCP client with the
        /// specified MAC address
        /// </summary>
        /// <param name="MACAddress">The MAC address of the DHCP client for which 
        /// to retrieve the DNS domain</param>
        /// <returns>The DNS domain associated with the specified DHCP client,
        /// or null if no such domain is found</returns>
        public string GetDNSDomain(string MACAddress)
        {
            return _localService.GetDNSDomain(MACAddress); 
        }


        /// <summary>
        /// Gets the DNSHostName of the machine
        /// </summary>
        /// <returns>The DNSHostName of the machine,
        /// or null if none is found</returns>
        public string GetDNSHostName()
        {
            return _localService.GetDNSHostName(); 
        }


        /// <summary>
        /// Retrieves the mode of the DHCP driver of the specified DHCP client.
        /// </summary>
        /// <param name="MACAddress">MAC address of the client for which to retrieve the
        /// DHCP driver mode</param>
        /// <returns>True if DHCP driver is enabled, false otherwise</returns>
        public bool GetDriverMode(string MACAddress)
        {
            return _localService.GetDriverMode(MACAddress);
        }


        /// <summary>
        /// Determines the IP mode of the DHCP client with the specified IP address
        /// </summary>
        /// <param name="IPAddress">IP address of the client for which to retrieve the 
        /// DHCP mode</param>
        /// <returns>1->static or client not found, 2->dynamic</returns>
        public uint GetIPMode(string IPAddress)
        { 
            return _localService.GetIPMode(IPAddress); 
        }


        /// <summary>
        /// Retrieves the ip configuration of the specified DHCP client.
        /// </summary>
        /// <param name="MACAddress">MAC address of the client for which to retrieve the
        /// DHCP ip configuration</param>
        /// <returns>Client object containing IP address (as a string), 
        /// subnet (as a string) and DHCP status (as a bool), or null if client not found
        /// </returns>
        public Client GetIPConfigByMAC(string MACAddress)
        { 
            return _localService.GetIPConfigByMAC(MACAddress); 
        }


        /// <summary>
        /// Sets the IP address and subnet of the specified DHCP client to the 
        /// given values. Note that it is NOT possible to set DHCP client to 
        /// have both a static and a dynamic (DHCP) address, the client has to be 
        /// put in a single mode explicitly using SetStaticAddress() and SetDHCP() 
        /// functions.
        /// </summary>
        /// <param name="MACAddress">MAC address of the DHCP client for which to set the
        /// IP address and subnet</param>
        /// <param name="IPAddress">IP address to set the client to</param>
        /// <param name="SubnetMask">Subnet mask to set the client to</param>
        /// <returns>True if operation was successful, false otherwise</returns>
        public bool SetStaticAddress(string MACAddress, string IPAddress, string SubnetMask)
        {
            return _localService.SetStaticAddress(MACAddress, IPAddress, SubnetMask);
        }


        /// <summary>
        /// Sets the DHCP mode of the specified client.
        /// </summary>
        /// <param name="MACAddress">MAC address of the DHCP client for which to set the DHCP
        /// mode</param>
        /// <returns>True if operation was successful, false otherwise</returns>
        public bool SetDHCP(string MACAddress)
        { 
            return _localService.SetDHCP(MACAddress); 
        }


        /// <summary>
        /// Refreshes the IP address of the DHCP client. Note that this call
        /// will fail if the IP address of the client has not expired 
        /// (do a dhcp release first). Use this function to refresh addresses
        /// that have expired since the last DhcpRenew(), but where the control 
        /// (ARChassis) did not send a renew command to the DHCP client. For example,
        /// when run long tests, the addresses might expire when nothing was
        /// contacting them (ex. reboot test, where the DUT schedule is obtained from the
        /// ARChassis side)
        /// </summary>
        /// <returns>True if renew successful</returns>
        public bool DhcpRenew()
        {
            return _localService.DhcpRenew();
        }


        /// <summary>
        /// Release the leased IP address of the DHCP client
        /// </summary>
        /// <returns>True if release successful</returns>
        public bool DhcpRelease()
        {
            return _localService.DhcpRelease();
        }


        /// <summary>
        /// Gets and sets the controlIP value of the LAN machine.
        /// </summary>
        public string ControlIP
        {
            get { return _controlIP; }
            // Changing ControlIP does not rebind _localService, which keeps talking to the address
            // given to the constructor.
            set { _controlIP = value; }
        }

    }
}
