using System;
using System.Collections.Generic;


namespace Utils
{

    /// <summary>
    /// define a primary DNS Zone, it contain zone name , type of primary zone, and list of Clients records
    /// </summary>
    [Serializable]
    public class Zone 
    {
        //fields
        private string _name;
        private Zone_Type _type;
        private string _masterIP;
        private List <Client> _records;

        //methods

        /// <summary>
        /// default constructor
        /// </summary>
        public Zone()
        {
            _name = null;
            // A new zone starts as EMPTY with no name or master, and with an empty record list
            // rather than null.
            _type = Zone_Type.EMPTY;
            _masterIP = null;
            _records = new List<Client>();
        }

        //getters and setters
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }
        public Zone_Type Type
        {
            get { return _type; }
            set { _type = value; }
        }
        public string MasterIP
        {
            get { return _masterIP; }
            set { _masterIP = value; }
        }
        /// <summary>
        /// The property name is used as it stands. The setter replaces the list, so a null here
        /// makes ToString throw.
        /// </summary>
        public  List<Client> Rccords
        {
            get { return _records; }
            set { _records = value; }
        }

        /// <summary>
        /// appends the description of this instance to the given string
        /// </summary>
        public void ToString(ref string zoneToString)
        {
            // Appends to the caller's string instead of returning one, so one buffer can collect
            // the server, its zones and their records.
            zoneToString = zoneToString + " Name: " + Name + "\n";
            zoneToString = zoneToString + " Type: " + Type + "\n";
            // The master IP is printed only for SECONDARY zones. It is ignored for the other
            // types.
            if (Type == Zone_Type.SECONDARY)
            {
                zoneToString = zoneToString + " Master IP: " + MasterIP + "\n";
            }
            foreach (Client record in _records)
            {
                record.ToString(ref zoneToString);
            }
        }

        //internal Types
        /// <summary>
        /// Description of Zone_Type.
        /// </summary>
        [Serializable]
        public enum Zone_Type
        {
            /// <summary>
            /// The enum values are 0, 1 and 2 in this order. Reordering them changes the serialized
            /// values sent to the remote service.
            /// </summary>
            PRIMARY,
            SECONDARY,
            EMPTY
        }
    }
}
