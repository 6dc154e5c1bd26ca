using System;
using System.Collections;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Threading;
using Utils;

namespace RemotingHost
{
    /// <summary>
    /// Serves DHCPRemotingConf, DNSRemotingConf and LANRemotingConf over TCP on each port given as
    /// an argument (8081, the port the DHCP and DNS clients use, when none is given) until stopped.
    /// </summary>
    public static class Program
    {
        public static void Main(string[] args)
        {
            Console.WriteLine("Remoting services up on port(s) " + string.Join(", ", Start(args)));
            Thread.Sleep(Timeout.Infinite);
        }

        /// <returns>The ports it listens on.</returns>
        public static string[] Start(string[] ports)
        {
            if (ports.Length == 0)
            {
                ports = new string[] { "8081" };
            }
            foreach (string port in ports)
            {
                IDictionary properties = new Hashtable();
                properties["name"] = "tcp" + port;
                properties["port"] = port;
                ChannelServices.RegisterChannel(new TcpChannel(properties, null, null), false);
            }
            RemotingConfiguration.RegisterWellKnownServiceType(typeof(DHCPRemotingConf), "DHCPRemotingConf", WellKnownObjectMode.Singleton);
            RemotingConfiguration.RegisterWellKnownServiceType(typeof(DNSRemotingConf), "DNSRemotingConf", WellKnownObjectMode.Singleton);
            RemotingConfiguration.RegisterWellKnownServiceType(typeof(LANRemotingConf), "LANRemotingConf", WellKnownObjectMode.Singleton);
            return ports;
        }
    }
}
