// Stand-in for the Windows DNS server of a lab machine, behind DNSRemotingConf: keeps zones and their records in memory.
using System;
using System.Collections.Generic;
using Utils;

namespace Stubs
{
    /// <summary>
    /// The machine's DNS server: zones keyed by name, each with its address records (a Client's
    /// Name and Address). Names compare without regard to case. A call for a zone it does not
    /// hold reports failure (false, or null for the addresses).
    /// </summary>
    public class DnsServerStandIn : IDNSMng
    {
        public static readonly DnsServerStandIn Machine = new DnsServerStandIn();

        private readonly Dictionary<string, Zone> _zones = new Dictionary<string, Zone>(StringComparer.OrdinalIgnoreCase);

        private Zone Find(string zoneName)
        {
            Zone held = null;
            if (zoneName != null)
            {
                _zones.TryGetValue(zoneName, out held);
            }
            return held;
        }

        /// <summary>
        /// A record matches by name, and by address too when one is given.
        /// </summary>
        private static bool Matches(Client held, Client record)
        {
            return string.Equals(held.Name, record.Name, StringComparison.OrdinalIgnoreCase)
                && (record.Address == null || held.Address == record.Address);
        }

        public bool RecordDelete(Zone zone, Client record)
        {
            Zone held = Find(zone == null ? null : zone.Name);
            return held != null && record != null && held.Rccords.RemoveAll(r => Matches(r, record)) > 0;
        }

        public bool RecordAdd(Zone zone, Client record)
        {
            Zone held = Find(zone == null ? null : zone.Name);
            if (held == null || record == null || record.Name == null || record.Address == null)
            {
                return false;
            }
            if (!held.Rccords.Exists(r => Matches(r, record)))
            {
                held.Rccords.Add(record);
            }
            return true;
        }

        public string[] GetAddressByName(Client record, Zone zone)
        {
            Zone held = Find(zone == null ? null : zone.Name);
            if (held == null || record == null)
            {
                return null;
            }
            return held.Rccords.FindAll(r => string.Equals(r.Name, record.Name, StringComparison.OrdinalIgnoreCase))
                .ConvertAll(r => r.Address).ToArray();
        }

        /// <summary>
        /// There is no master to transfer from here, so a refresh only finds the zone.
        /// </summary>
        public bool ZoneRefresh(Zone zone)
        {
            return Find(zone == null ? null : zone.Name) != null;
        }

        public bool IsExistsInDNSRecords(Client record, string zoneName)
        {
            Zone held = Find(zoneName);
            return held != null && record != null
                && held.Rccords.Exists(r => string.Equals(r.Name, record.Name, StringComparison.OrdinalIgnoreCase));
        }

        public bool ZoneDelete(Zone zone)
        {
            return zone != null && zone.Name != null && _zones.Remove(zone.Name);
        }

        public bool ZoneAdd(Zone zone)
        {
            if (zone == null || zone.Name == null || Find(zone.Name) != null)
            {
                return false;
            }
            if (zone.Rccords == null)
            {
                zone.Rccords = new List<Client>();
            }
            _zones.Add(zone.Name, zone);
            return true;
        }

        public List<Zone> GetZones()
        {
            return new List<Zone>(_zones.Values);
        }
    }
}
