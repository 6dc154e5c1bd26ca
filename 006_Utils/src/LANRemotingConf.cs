using System;
using System.Management;
using ThreadManager;

namespace Utils
{
    /// <summary>
    /// Needs to be Serializable in order to be passed to the MarshalByRefObject.
    /// The MarshalByRefObject should contain everything we need, since it will
    /// run on a non-Shell machine ..
    /// </summary>
    [ThreadSafeAttribute(ThreadManager.AllowedUsage.MethodSafe)]
    [Serializable]
    public sealed class LANRemotingConf : MarshalByRefObject, ILANMng
    {
        /// <summary>
        /// Gets the DNSHostName for one adapter  
        /// </summary>
        public string GetDNSHostName()
        {
            // When several IP-enabled adapters exist, the last one enumerated wins. The result is
            // null when there are none.
            string DNSHostName = null;

            ManagementObjectSearcher managementObjectSearcher = 
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = true");

            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                DNSHostName = (string)managementObject["DNSHostName"];
            }

            return DNSHostName;
        }


        /// <summary>
        /// Gets the DNS domain for the host with the specified MAC address
        /// </summary>
        /// <param name="MACAddress">The MAC address of the host to get the DNSDomain for</param>
        public string GetDNSDomain(string MACAddress)
        {
            string DNSDomain = null;
            string localMAC = null;

            // WMI reports MAC addresses separated by colons, so dashes are converted before the
            // exact, case-sensitive comparison.
            if (MACAddress.Contains("-"))
            {
                MACAddress = MACAddress.Replace("-", ":");
            }

            ManagementObjectSearcher managementObjectSearcher =
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = true");

            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                localMAC = (string)managementObject["MACAddress"];
                // The loop does not break, so if more than one adapter matches, the last match
                // wins.
                if (localMAC.Equals(MACAddress))
                {
                    DNSDomain = (string)managementObject["DNSDomain"];
                }
            }

            return DNSDomain;
        }


        /// <summary>
        /// Gets the mode of the DHCP driver of the adapter with the specified MAC address. A
        /// true value indicates that the DHCP client driver is enabled (otherwise false)
        /// </summary>
        /// <param name="MACAddress">MAC address of adapter for which to obtain the 
        /// DHCP driver mode</param>
        /// <returns>True if DHCP driver mode of the adapter with the specified MAC is enabled,
        /// otherwise false</returns>
        public bool GetDriverMode(string MACAddress)
        {
            // The result is true only when an IP-enabled adapter with this MAC exists and has
            // DHCPEnabled set.
            bool DHCPDriverMode = false;
            string localMAC = null;

            if (MACAddress.Contains("-"))
            {
                MACAddress = MACAddress.Replace("-", ":");
            }

            ManagementObjectSearcher managementObjectSearcher =
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = true");

            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                localMAC = (string)managementObject["MACAddress"];
                if (localMAC.Equals(MACAddress))
                {
                    DHCPDriverMode = (bool)managementObject["DHCPEnabled"];
                    break;
                }
            }

            return DHCPDriverMode;
        }


        /// <summary>
        /// Determines the ip mode of the dhcp client with the specified ip address. 
        /// 1 indicates static mode, while 2 indicates dynamic mode
        /// </summary>
        /// <param name="IPAddress">IP address of client for which ip is to be determined</param>
        /// <returns>Value 1 or 2, according to dhcp mode of client. 1 if ip is not found</returns>
        public uint GetIPMode(string IPAddress)
        {
            // The default of 1 also covers the case where no adapter holds this IP.
            uint IPMode = 1;
            bool DHCPMode = false;
            string[] localIP = null;

            ManagementObjectSearcher managementObjectSearcher =
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = true");

            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                // Each adapter's IPAddress property is a string array that can hold several
                // addresses, including IPv6 ones.
                localIP = (string[])managementObject["IPAddress"];
                foreach (string IP in localIP)
                {
                    if (IP.Equals(IPAddress))
                    {
                        DHCPMode = (bool)managementObject["DHCPEnabled"];
                        if (DHCPMode)
                        {
                            IPMode = 2;
                        }
                    }
                }
            }

            return IPMode;
        }


        /// <summary>
        /// Gets the IP configuration of the adapter with the specified MAC descriptor
        /// such as ip address, subnet mask and dhcp status
        /// </summary>
        /// <param name="MACAddress">MAC address of adapter for which to get ip configuration</param>
        /// <returns>Configuration for adapter, null if adapter is not found</returns>
        public Client GetIPConfigByMAC(string MACAddress)
        {
            string localMAC = null;
            Client localClient = null;
            string[] localIP = null;

            if (MACAddress.Contains("-"))
            {
                MACAddress = MACAddress.Replace("-", ":");
            }

            ManagementObjectSearcher managementObjectSearcher =
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = true");

            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                localMAC = (string)managementObject["MACAddress"];
                if (localMAC.Equals(MACAddress))
                {
                    // The Client's IPMode is only ever cleared here, so its default value from
                    // Client stands for the DHCP-enabled case.
                    localClient = new Client();
                    if (!(bool)managementObject["DHCPEnabled"])
                    {
                        localClient.IPMode = false;
                    }

                    localIP = (string[])managementObject["IPAddress"];
                    // Only the first address and the first subnet are taken, so an adapter with no
                    // addresses would throw here.
                    localClient.Address = localIP[0];
                    localIP = (string[])managementObject["IPSubnet"];
                    localClient.SubnetMask = localIP[0];

                    break;
                }
            }
            return localClient;
        }


        /// <summary>
        /// Sets the static IP address and associate subnet mask of the adapter
        /// with the specified MAC address.
        /// </summary>
        /// <param name="MACAddress">MAC address of adapter for which to set static ip 
        /// address</param>
        /// <param name="IPAddress">String constant representing the IP address to set</param>
        /// <param name="SubnetMask">String constant representing the subnet mask to set
        /// </param>
        /// <returns>True if setting of IP successfull, otherwise false</returns>
        public bool SetStaticAddress(string MACAddress, string IPAddress, string SubnetMask)
        {
            string localMAC = null;
            uint nReturnValue;
            // For successful invokation of the function, we have to explicitly 
            // set it to false
            bool successfulIPSet = false;

            if (MACAddress.Contains("-"))
            {
                MACAddress = MACAddress.Replace("-", ":");
            }

            ManagementObjectSearcher managementObjectSearcher =
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = TRUE");

            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                localMAC = (string)managementObject["MACAddress"];
                if (localMAC.Equals(MACAddress))
                {
                    // EnableStatic takes arrays of addresses and of masks, so each string is
                    // wrapped in a one-element array.
                    object[] newMethodArgs = { new string[] { IPAddress }, new string[] { SubnetMask } };
                    nReturnValue = (uint)managementObject.InvokeMethod("EnableStatic", newMethodArgs);
                    // A return of 0 or 1 counts as success, where 1 means a reboot is required.
                    // Any other code leaves the result false.
                    if (nReturnValue != 0 && nReturnValue != 1)
                    {
                        break;
                    }

                    successfulIPSet = true;
                    break;
                }
            }
            return successfulIPSet;
        }


        /// <summary>
        /// Sets the mode of the adapter with the specified MAC address to dynamic (DHCP).
        /// </summary>
        /// <param name="MACAddress">MAC address of adapter to which to set DHCP mode</param>
        /// <returns>True if setting of DHCP mode successful</returns>
        public bool SetDHCP(string MACAddress)
        {
            string localMAC = null;
            uint nReturnValue;
            // For successful invokation of the function, we have to explicitly 
            // set it to false
            bool successfulIPSet = false;

            if (MACAddress.Contains("-"))
            {
                MACAddress = MACAddress.Replace("-", ":");
            }

            ManagementObjectSearcher managementObjectSearcher =
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = TRUE");

            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                localMAC = (string)managementObject["MACAddress"];
                if (localMAC.Equals(MACAddress))
                {
                    // EnableDHCP takes no arguments. Its return codes are treated the same way as
                    // for EnableStatic.
                    nReturnValue = (uint)managementObject.InvokeMethod("EnableDHCP", null);
                    if (nReturnValue != 0 && nReturnValue != 1)
                    {
                        break;
                    }

                    successfulIPSet = true;
                    break;
                }
            }
            return successfulIPSet;
        }


        /// <summary>
        /// Refreshes the IP addresses of the DHCP clients on all adapters
        /// </summary>
        public bool DhcpRenew()
        {
            uint nReturnValue;
            bool successfulRenew = false;

            ManagementObjectSearcher managementObjectSearcher =
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = TRUE");

            // The result is true if at least one adapter renewed, so a failure on the other
            // adapters is not reported.
            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                nReturnValue = (uint)managementObject.InvokeMethod("RenewDHCPLease", null);
                if (nReturnValue == 0 || nReturnValue == 1)
                {
                    successfulRenew = true;
                }
            }
            return successfulRenew;

        }


        /// <summary>
        /// Releases the IP addresses of the DHCP clients on all adapters, if leased
        /// </summary>
        public bool DhcpRelease()
        {
            uint nReturnValue;
            bool successfulRelease = false;

            ManagementObjectSearcher managementObjectSearcher = 
                new ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = TRUE");

            // The result is true if at least one adapter released its lease.
            foreach (ManagementObject managementObject in managementObjectSearcher.Get())
            {
                nReturnValue = (uint)managementObject.InvokeMethod("ReleaseDHCPLease", null);
                if (nReturnValue == 0 || nReturnValue == 1)
                {
                    successfulRelease = true;
                }
            }
            return successfulRelease;
        }

    }//RemoteConf

}//namespace
