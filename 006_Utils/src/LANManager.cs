using System;
using System.Collections.Generic;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using ThreadManager;
using System.Threading;

namespace Utils
{
    [ThreadSafeAttribute(AllowedUsage.MethodSafe)]
    public class LANManager
    {
        /// <summary>
        /// A collection of Machines doing DHCP
        /// </summary>
        private Dictionary<string, LANMachine> _machines;

        /// <summary>
        /// Logger used to log exceptions etc
        /// </summary>
        private Logger _log;

        /// <summary>
        /// Plain lazy singleton without a lock. Concurrent first calls may each build an instance,
        /// and the instance that is kept is the last one assigned.
        /// </summary>
        private static LANManager _LanManager;


        /// <summary>
        /// Private default constructor to make this class a singleton
        /// </summary>
        private LANManager()
        {
            _machines = new Dictionary<string, LANMachine>();
            _log = Logger.GetInstance();
        }

        private LANManager(string controlIP, string port)
        {
            _machines = new Dictionary<string, LANMachine>();
            _log = Logger.GetInstance();
            LANMachine localMachine = new LANMachine(controlIP, port);
            // Keyed by control IP, so adding the same IP twice throws ArgumentException.
            _machines.Add(controlIP, localMachine);
        }

        private LANManager(List<string> controlIPs, List<string> ports)
        {
            _machines = new Dictionary<string, LANMachine>();
            _log = Logger.GetInstance();
            // If the two lists are null or differ in length, no machine is added and no error is
            // raised.
            if (controlIPs != null && ports != null && controlIPs.Count == ports.Count)
            {
                for (int i = 0; i < controlIPs.Count; i++)
                {
                    _machines.Add(controlIPs[i], new LANMachine(controlIPs[i], ports[i]));
                }
            }
        }


        /// <summary>
        /// Creates an instance if not already created and returns it
        /// </summary>
        /// <returns>LANMananger</returns>
        public static LANManager GetInstance()
        {
            // The constructor arguments only matter on the first call. Later calls return the
            // existing instance unchanged.
            if (_LanManager == null)
            {
                _LanManager = new LANManager();
            }
            return _LanManager;
        }

        public static LANManager GetInstance(string controlIP, string port)
        {
            if (_LanManager == null)
            {
                _LanManager = new LANManager(controlIP, port);
            }
            return _LanManager;
        }

        public static LANManager GetInstance(List<string> controlIPs, List<string> ports)
        {
            if (_LanManager == null)
            {
                _LanManager = new LANManager(controlIPs, ports);
            }
            return _LanManager;
        }


        /// <summary>
        /// Adds a LAN machine to the existing list of machines available for
        /// queries, provided it is itegrated in the list of machines contained within
        /// DHCPManager
        /// </summary>
        /// <param name="controlIP">The machine to add</param>
        public void AddLANMachine(string controlIP, string port)
        {
            LANMachine newMachine = new LANMachine(controlIP, port);
            // Throws ArgumentException if controlIP is already registered.
            _machines.Add(controlIP, newMachine);
        }


        /// <summary>
        /// Removes the LAN machine from the list of available machines that will
        /// respond to queries
        /// </summary>
        /// <param name="controlIP">LAN machine to remove</param>
        public void RemoveLANMachine(string controlIP)
        {
            _machines.Remove(controlIP);
        }


        public void Clear()
        {
            _machines.Clear();
        }


        /// <summary>
        /// Uses GetDNSHostName to retrieve the DNSHostName on the specified machine
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <returns>The DNSHostName of the PC running shell, or null if PC not defined locally
        /// </returns>
        public string GetLocalDNSHostName(string controlIP)
        {
            try
            {
                // An unknown control IP surfaces as KeyNotFoundException and is mapped to null.
                // Remoting errors are not caught here.
                return _machines[controlIP].GetDNSHostName();
            }
            catch (KeyNotFoundException)
            {
                return null;
            }
        }


        /// <summary>
        /// Gets the DNS domain for the PC running the Shell, based on its MAC adddress
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <param name="MACAddress">The MAC address of the client of which to get the domain</param>
        /// <returns>The DNSDomain of the PC running shell, or null if PC not defined locally
        /// </returns>
        public string GetLocalDNSDomain(string controlIP, string MACAddress)
        {
            try
            {
                return _machines[controlIP].GetDNSDomain(MACAddress);
            }
            catch (KeyNotFoundException)
            {
                return null;
            }
        }


        /// <summary>
        /// Gets the mode of the DHCP client driver of the PC running Shell
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <param name="MACAddress">MAC address of the PC running Shell</param>
        /// <returns>True if driver enabled, false otherwise</returns>
        public bool GetLocalDriverMode(string controlIP, string MACAddress)
        {
            try
            {
                return _machines[controlIP].GetDriverMode(MACAddress);
            }
            catch (KeyNotFoundException)
            {
                return false;
            }
        }


        /// <summary>
        /// Get the ip mode of the PC running Shell
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <param name="IPAddress">IP address of PC running shell given by
        /// GetIPConfigByMAC() or NetworkUtils.RunIpConfig()</param>
        /// <returns>1 (static) or 2 (dynamic) according to the mode of the client with the
        /// specified IP, 0 if the machine is not defined
        /// </returns>
        public uint GetLocalIPMode(string controlIP, string IPAddress)
        {
            try
            {
                return _machines[controlIP].GetIPMode(IPAddress);
            }
            catch (KeyNotFoundException)
            {
                // 0 means the machine is not registered, which is distinct from 1 (static) and 2
                // (dynamic).
                return 0;
            }
        }


        /// <summary>
        /// Gets the IP configuration of the PC
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <param name="MACAddress">MAC descriptor for the PC running Shell</param>
        /// <returns>An object containing IP address (as a string), subnetmask 
        /// (as a string) and DHCP status (as bool)</returns>
        public Client GetLocalIPConfigByMAC(string controlIP, string MACAddress)
        {
            try
            {
                return _machines[controlIP].GetIPConfigByMAC(MACAddress);
            }
            catch (KeyNotFoundException)
            {
                return null;
            }
        }


        /// <summary>
        /// Sets the IP address and associated subnet of the PC running Shell to a static
        /// assignment.
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <param name="MACAddress">MAC descriptor of machine on which to set IP addresses</param>
        /// <param name="IPAddress">IP address to set</param>
        /// <param name="SubnetMask">Subnet mask to set </param>
        /// <returns>True if setting successful, false otherwise</returns>
        public bool SetLocalStaticAddress(
            string controlIP, 
            string MACAddress, 
            string IPAddress, 
            string SubnetMask)
        {
            try
            {
                return _machines[controlIP].SetStaticAddress(MACAddress, IPAddress, SubnetMask);
            }
            catch (KeyNotFoundException)
            {
                return false;
            }
        }


        /// <summary>
        /// Treats the PC running Shell as a dynamic host (DHCP)
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <param name="MACAddress">MAC descriptor of the machine for which to 
        /// set ip as a dynamic client</param>
        /// <returns>True if successful, false if not</returns>
        public bool SetLocalDHCP(string controlIP, string MACAddress)
        {
            try
            {
                return _machines[controlIP].SetDHCP(MACAddress);
            }
            catch (KeyNotFoundException)
            {
                return false;
            }
        }


        /// <summary>
        /// Refresh the IP addresses of the DHCP clients. Should be called after the
        /// restart of the DHCP server, or after the change of a DHCP scope and/or client
        /// addresses.
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <returns>True if renew successful, otherwhise false</returns>
        public bool DhcpRenew(string controlIP)
        {
            bool result = false;
            try
            {
                // Fixed one-second pauses before and after the remote renew, so each call takes at
                // least two seconds.
                Thread.Sleep(1000);
                result = _machines[controlIP].DhcpRenew();
                Thread.Sleep(1000);

                if (result)
                {
                    _log.AddInfoMessage("Renewed DHCP addresses successfully on {0}", new object[] { controlIP });
                }
                else
                {
                    _log.AddInfoMessage("Failed to renew DHCP addresses on {0}", new object[] { controlIP });
                }
            }
            catch (KeyNotFoundException)
            {
                // The two catch blocks are ordered so that a missing registration is logged as an
                // exception message, while remote failures are only logged as info.
                _log.AddExceptionMessage("Test Error, Machine with Control ip '{0}' did not define LanManager object", 
                    new object[] { controlIP });
                result = false;
            }
            catch (Exception e)
            {
                _log.AddInfoMessage("Failed to renew DHCP addresses on {0}. Error: {1}", 
                    new object[] { controlIP, e.Message });
                result = false;
            }
            return result;
        }


        /// <summary>
        /// Release the DHCP addresses of the clients. Has to be called before a DhcpRenew.
        /// </summary>
        /// <param name="controlIP">IP address of LANMachine on which to retrieve DNSdomain
        /// for the specified mac</param>
        /// <returns>True if release successful, otherwhise false</returns>
        public bool DhcpRelease(string controlIP)
        {
            bool result = false;
            try
            {
                // Unlike DhcpRenew, there is no pause around the release.
                result = _machines[controlIP].DhcpRelease();
                if (result)
                {
                    _log.AddInfoMessage("Released DHCP addresses successfully on {0}", new object[] { controlIP });
                }
                else
                {
                    _log.AddInfoMessage("Failed to release DHCP addresses on {0}", new object[] { controlIP });
                }
            }
            catch (KeyNotFoundException)
            {
                _log.AddExceptionMessage("Test Error, Machine with Control ip '{0}' did not define LanManager object", 
                    new object[] { controlIP });
                result = false;
            }
            catch (Exception e)
            {
                _log.AddInfoMessage("Failed to release DHCP addresses on {0}. Error: {1}", 
                    new object[] { controlIP, e.Message });
                result = false;
            }
            return result;
        }
    }//LANManager
}//Namespace
