// Stand-in for the Windows DHCP server of a lab machine, behind DHCPRemotingConf: keeps scopes in memory.
using System;
using System.Collections.Generic;
using System.Net;
using Utils;

namespace Stubs
{
    /// <summary>
    /// The machine's DHCP server: scopes keyed by their address, each with its state, exclusion
    /// ranges, options and leases. Nothing hands out addresses here, so the clients a scope is
    /// added with stand for its leases. A call for a scope it does not hold reports failure
    /// (false, null, or EMPTY for the state).
    /// </summary>
    public class DhcpServerStandIn : IDHCPMng
    {
        public static readonly DhcpServerStandIn Machine = new DhcpServerStandIn();

        private readonly Dictionary<string, Scope> _scopes = new Dictionary<string, Scope>();

        private Scope Find(Scope scope)
        {
            Scope held = null;
            if (scope != null && scope.Address != null)
            {
                _scopes.TryGetValue(scope.Address, out held);
            }
            return held;
        }

        private static uint ToNumber(string address)
        {
            byte[] bytes = IPAddress.Parse(address).GetAddressBytes();
            return (uint)(bytes[0] << 24 | bytes[1] << 16 | bytes[2] << 8 | bytes[3]);
        }

        private static string ToAddress(uint number)
        {
            return new IPAddress(new byte[] { (byte)(number >> 24), (byte)(number >> 16), (byte)(number >> 8), (byte)number }).ToString();
        }

        private static bool InRange(string address, Scope.Range range)
        {
            uint n = ToNumber(address);
            return ToNumber(range.StartIP) <= n && n <= ToNumber(range.EndIP);
        }

        public List<Scope> GetScopes()
        {
            return new List<Scope>(_scopes.Values);
        }

        public List<Client> GetClients(Scope newScope)
        {
            Scope held = Find(newScope);
            return held == null ? null : held.Clients;
        }

        public bool AddScope(Scope newScope)
        {
            IPAddress parsed;
            if (newScope == null || newScope.Address == null || Find(newScope) != null
                || !IPAddress.TryParse(newScope.Address, out parsed) || !IPAddress.TryParse(newScope.SubnetMask, out parsed))
            {
                return false;
            }
            _scopes.Add(newScope.Address, newScope);
            return true;
        }

        public bool DelScope(Scope delScope)
        {
            return delScope != null && delScope.Address != null && _scopes.Remove(delScope.Address);
        }

        public bool ExcludeRangeAdd(Scope scope, Scope.Range newRange)
        {
            Scope held = Find(scope);
            if (held == null || newRange == null)
            {
                return false;
            }
            held.ExcludeRanges.Add(newRange);
            return true;
        }

        public bool ExcludeRangeDel(Scope scope, Scope.Range delRange)
        {
            Scope held = Find(scope);
            return held != null && delRange != null
                && held.ExcludeRanges.RemoveAll(r => r.StartIP == delRange.StartIP && r.EndIP == delRange.EndIP) > 0;
        }

        public List<Scope.Range> GetExcludeRange(Scope scope)
        {
            Scope held = Find(scope);
            return held == null ? null : held.ExcludeRanges;
        }

        /// <summary>
        /// The addresses a scope serves: every host address of its subnet.
        /// </summary>
        public Scope.Range GetIPRange(Scope scope)
        {
            Scope held = Find(scope);
            if (held == null)
            {
                return null;
            }
            uint network = ToNumber(held.Address) & ToNumber(held.SubnetMask);
            return new Scope.Range(ToAddress(network + 1), ToAddress((network | ~ToNumber(held.SubnetMask)) - 1));
        }

        public Scope.States GetState(Scope scope)
        {
            Scope held = Find(scope);
            return held == null ? Scope.States.EMPTY : held.State;
        }

        public bool SetState(Scope scope, Scope.States state)
        {
            Scope held = Find(scope);
            if (held == null)
            {
                return false;
            }
            held.State = state;
            return true;
        }

        /// <summary>
        /// Removes the lease of one address, or with "allbadaddresses" every lease on an address
        /// the scope may no longer hand out (outside its range or inside an exclusion).
        /// </summary>
        public bool DelLease(Scope scope, string leaseToDel)
        {
            Scope held = Find(scope);
            if (held == null)
            {
                return false;
            }
            if (leaseToDel == "allbadaddresses")
            {
                Scope.Range range = GetIPRange(held);
                held.Clients.RemoveAll(c => !InRange(c.Address, range) || held.ExcludeRanges.Exists(r => InRange(c.Address, r)));
                return true;
            }
            return held.Clients.RemoveAll(c => c.Address == leaseToDel) > 0;
        }

        public bool SetScopeOption(Scope scope, Scope.Option option)
        {
            Scope held = Find(scope);
            if (held == null)
            {
                return false;
            }
            held.Options.RemoveAll(o => o.OptionID == option.OptionID);
            held.Options.Add(option);
            return true;
        }

        public List<Scope.Option> GetScopeOptions(Scope scope)
        {
            Scope held = Find(scope);
            return held == null ? null : held.Options;
        }
    }
}
