using System;
using System.Collections.Generic;
using System.Runtime.Remoting;

using Utils;


namespace Utils
{

    /// <summary>
    /// define the DNS server
    /// </summary>
    [Serializable]
    public class DNSServer
    {
        //fields
        private string _name;// name of the machine on which DNS is runing
        private string _path;// path to the DNS client tool
        private DNSRemotingConf _localService;
        private List<Zone> _zones; // list of DNS Zones

        /// <summary>
        /// constructor that gets the DNS server name and the path to the DNS client
        /// </summary>
        /// <param name="dnsServerName"></param>
        public DNSServer(string dnsServerName, string path)
        {

            _name = dnsServerName;
            _path = path;
            _zones = new List<Zone>();
            // Activator.GetObject only builds a proxy and does not connect. A wrong host, or no
            // service on port 8081, shows up as a remoting exception on the first method call, not
            // here.
            _localService = (DNSRemotingConf)Activator.GetObject(typeof(DNSRemotingConf),
                "tcp://" + dnsServerName + ":8081/DNSRemotingConf");
        }

        //getters and setters
        public string Path
        {
            get { return _path; }
            set { _path = value; }
        }
        public string Name
        {
            get {return _name;}
            set { _name = value; }
        }
        public List<Zone> Zones
        {
            get { return _zones; }
            set { _zones = value; }
        }

        /// <summary>
        /// ToString override
        /// </summary>
        /// <returns></returns>
        override public string ToString()
        {
            // Concatenating onto null gives an empty start, so the result begins with " Name: ".
            string str = null;

            str = str + " Name: " + Name + "\n";
            foreach (Zone zone in _zones)
            {
                zone.ToString(ref str);
            }
            return str;
        }

        /// <summary>
        /// Every operation below is forwarded to the remote DNSRemotingConf. Zone is
        /// [Serializable], so the server works on a copy, and changes it makes to the zone are not
        /// seen locally.
        /// </summary>
        public bool RecordDelete(Zone zone, Client record)
        {
            return _localService.RecordDelete(zone, record); 

        }

        public bool RecordAdd(Zone zone, Client record)
        {
            return _localService.RecordAdd(zone, record);

        }

        public bool ZoneDelete (Zone zone)
        {
            return _localService.ZoneDelete(zone); 
        }

        public string[] GetAddressByName(Client record, Zone zone)
        {
            return _localService.GetAddressByName(record, zone); 

        }

        public bool ZoneRefresh(Zone zone)
        {
            return _localService.ZoneRefresh(zone);
        }

        public bool IsExistsInDNSRecords(Client record, string zoneName)
        {
            return _localService.IsExistsInDNSRecords(record, zoneName);
        }

        public bool ZoneAdd(Zone zone)
        {
            return _localService.ZoneAdd(zone);
        }

        /// <summary>
        /// Returns the server's zone list. It does not fill the local Zones property.
        /// </summary>
        public List<Zone> GetZones()
        {
            return _localService.GetZones();
        }
    }
}
