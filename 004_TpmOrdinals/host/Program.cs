using System;
using System.Collections;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Threading;
using TpmOrdinals.Tddl;

namespace TpmRemoteHost
{
    /// <summary>
    /// The host of a machine with a TPM: serves RemoteAccess (the remote pipe) at "RemoteActivation"
    /// and DriverDirectSingleton (the remote direct driver) at "RemoteDirectDriver" over TCP on the
    /// port given as an argument (TpmRemotePipe.TPM_PIPE_LISTEN_PORT, 4444, when none is) until stopped.
    /// </summary>
    public static class Program
    {
        public static void Main(string[] args)
        {
            string port = args.Length > 0 ? args[0] : TpmRemotePipe.TPM_PIPE_LISTEN_PORT.ToString();
            Start(port);
            Console.WriteLine("TPM remote access up on port " + port);
            Thread.Sleep(Timeout.Infinite);
        }

        public static void Start(string port)
        {
            IDictionary properties = new Hashtable();
            properties["name"] = "tcp" + port;
            properties["port"] = port;
            ChannelServices.RegisterChannel(new TcpChannel(properties, null, null), false);
            RemotingConfiguration.RegisterWellKnownServiceType(typeof(RemoteAccess), "RemoteActivation", WellKnownObjectMode.Singleton);
            RemotingConfiguration.RegisterWellKnownServiceType(typeof(DriverDirectSingleton), "RemoteDirectDriver", WellKnownObjectMode.Singleton);
        }
    }
}
