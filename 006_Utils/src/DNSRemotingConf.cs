/*
 * Each method forwards its call unchanged to the machine's DNS server and returns its answer. It
 * holds a lock on the one static _server throughout the call, so calls from any number of
 * instances or remote callers run one at a time.
 */
using System;
using System.Collections.Generic;
using ThreadManager;

namespace Utils
{
    /// <summary>
    /// Remoting service on the DNS server machine (reached at tcp://server:8081/DNSRemotingConf
    /// by DNSServer): carries out each call on the machine's DNS server.
    /// </summary>
    [ThreadSafeAttribute(ThreadManager.AllowedUsage.MethodSafe)]
    [Serializable]
    public sealed class DNSRemotingConf : MarshalByRefObject, IDNSMng
    {
        /// <summary>
        /// The DNS server of this machine
        /// </summary>
        private static readonly IDNSMng _server = Stubs.DnsServerStandIn.Machine;

        public bool RecordDelete(Zone zone, Client record)
        {
            // The lock covers the whole server call, so one slow zone or record operation holds
            // back every other method here.
            lock (_server) return _server.RecordDelete(zone, record);
        }

        public bool RecordAdd(Zone zone, Client record)
        {
            lock (_server) return _server.RecordAdd(zone, record);
        }

        /// <summary>
        /// Here the record comes before the zone, unlike RecordAdd and RecordDelete. The arguments
        /// pass on in that same order.
        /// </summary>
        public string[] GetAddressByName(Client record, Zone zone)
        {
            lock (_server) return _server.GetAddressByName(record, zone);
        }

        public bool ZoneRefresh(Zone zone)
        {
            lock (_server) return _server.ZoneRefresh(zone);
        }

        public bool IsExistsInDNSRecords(Client record, string zoneName)
        {
            lock (_server) return _server.IsExistsInDNSRecords(record, zoneName);
        }

        public bool ZoneDelete(Zone zone)
        {
            lock (_server) return _server.ZoneDelete(zone);
        }

        public bool ZoneAdd(Zone zone)
        {
            lock (_server) return _server.ZoneAdd(zone);
        }

        public List<Zone> GetZones()
        {
            lock (_server) return _server.GetZones();
        }

    }
}
