/*
 * Each method forwards its call unchanged to the machine's DHCP server and returns that server's
 * answer. The server is the one static _server, and every method locks on it. So however many
 * instances or remoting callers there are, only one call runs against the server at a time.
 * Because the class derives from MarshalByRefObject, remote callers hold a proxy, and the work
 * runs in this process.
 */
using System;
using System.Collections.Generic;
using ThreadManager;

namespace Utils
{
    /// <summary>
    /// Remoting service on the DHCP server machine (reached at tcp://server:8081/DHCPRemotingConf
    /// by DHCPServer): carries out each call on the machine's DHCP server.
    /// </summary>
    [ThreadSafeAttribute(ThreadManager.AllowedUsage.MethodSafe)]
    [Serializable]
    public sealed class DHCPRemotingConf : MarshalByRefObject, IDHCPMng
    {
        /// <summary>
        /// The DHCP server of this machine
        /// </summary>
        private static readonly IDHCPMng _server = Stubs.DhcpServerStandIn.Machine;

        public List<Scope> GetScopes()
        {
            // The lock object is static, so the lock is shared across instances. A long server
            // call makes every other method of this class wait.
            lock (_server) return _server.GetScopes();
        }

        public List<Client> GetClients(Scope newScope)
        {
            lock (_server) return _server.GetClients(newScope);
        }

        public bool AddScope(Scope newScope)
        {
            lock (_server) return _server.AddScope(newScope);
        }

        public bool DelScope(Scope delScope)
        {
            lock (_server) return _server.DelScope(delScope);
        }

        public bool ExcludeRangeAdd(Scope scope, Scope.Range newRange)
        {
            lock (_server) return _server.ExcludeRangeAdd(scope, newRange);
        }

        public bool ExcludeRangeDel(Scope scope, Scope.Range delRange)
        {
            lock (_server) return _server.ExcludeRangeDel(scope, delRange);
        }

        public List<Scope.Range> GetExcludeRange(Scope scope)
        {
            lock (_server) return _server.GetExcludeRange(scope);
        }

        public Scope.Range GetIPRange(Scope scope)
        {
            lock (_server) return _server.GetIPRange(scope);
        }

        public Scope.States GetState(Scope scope)
        {
            lock (_server) return _server.GetState(scope);
        }

        public bool SetState(Scope scope, Scope.States state)
        {
            lock (_server) return _server.SetState(scope, state);
        }

        /// <summary>
        /// leaseToDel passes through as given. The server behind _server takes either one lease
        /// address or the word "allbadaddresses", which clears every lease outside the scope's
        /// range or inside an exclusion.
        /// </summary>
        public bool DelLease(Scope scope, string leaseToDel)
        {
            lock (_server) return _server.DelLease(scope, leaseToDel);
        }

        public bool SetScopeOption(Scope scope, Scope.Option option)
        {
            lock (_server) return _server.SetScopeOption(scope, option);
        }

        public List<Scope.Option> GetScopeOptions(Scope scope)
        {
            lock (_server) return _server.GetScopeOptions(scope);
        }

    }
}
