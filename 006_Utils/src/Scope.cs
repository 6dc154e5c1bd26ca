/*
 * An in-memory description of an address scope: address, subnet mask, state, name, force flag, and
 * lists of excluded ranges, clients and options. Both constructors create empty lists, so a new
 * scope can be filled and printed at once. ToString(ref) appends lines to the caller's string and
 * then has every range, client and option append its own lines to that same string, building one
 * text for the whole tree. Range and Option are nested data holders with the same append style.
 */
using System;
using System.Collections.Generic;

namespace Utils
{
    /// <summary>
    /// The nested types carry the attribute too, as binary serialization needs it on every type
    /// reachable through the fields.
    /// </summary>
    [Serializable]
    public class Scope
    {
        //fields
        private string _address;
        private string _subnetMask;
        private States _state;
        private string _name;
        private ForceFlag _forceFlag;
        /// <summary>
        /// ToString walks these lists directly, so each must be non-null when it runs.
        /// </summary>
        private List<Range> _excludeRanges;
        private List<Client> _clients;
        private List<Option> _options; 

        //methods
        /// <summary>
        /// default constructor
        /// </summary>
        public Scope()
        {
            // The enum defaults used here are the first members, DEACTIVE and DHCPNOFORCE, not
            // EMPTY.
            _address = null;
            _subnetMask = null;
            _state=States.DEACTIVE;
            _name = null;
            _forceFlag = ForceFlag.DHCPNOFORCE;
            _excludeRanges = new List<Range>();
            _clients=new List<Client>();
            _options = new List<Option>();
        }

        /// <summary>
        /// constructor with the scope details
        /// </summary>
        /// <param name="address"></param>
        /// <param name="subnetMask"></param>
        /// <param name="state"></param>
        /// <param name="name"></param>
        /// <param name="forceFlag"></param>
        public Scope(string address, string subnetMask, States state, string name, ForceFlag forceFlag)
        {
            _address = address;
            _subnetMask = subnetMask;
            _state = state;
            _name = name;
            _forceFlag = forceFlag;
            // Lists start empty here too, whatever the other arguments are.
            _excludeRanges = new List<Range>();
            _clients = new List<Client>();
            _options = new List<Option>();
        }

        //getters and setters
        public string Address
        {
            get { return _address; }
            set { _address = value; }
        }
        public string SubnetMask
        {
            get { return _subnetMask; }
            set { _subnetMask = value; }
        }
        public States State
        {
            get { return _state; }
            set { _state = value; }
        }
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }
        public ForceFlag Forceflag
        {
            get { return _forceFlag; }
            set { _forceFlag = value; }
        }
        /// <summary>
        /// Returns the stored list itself, so adding to the result changes this scope.
        /// </summary>
        public List<Range> ExcludeRanges
        {
            get { return _excludeRanges; }
            set { _excludeRanges = value; }
        }
        public List<Client> Clients
        {
            get { return _clients; }
            set { _clients = value; }
        }
        public List<Option> Options
        {
            get { return _options; }
            set { _options = value; }
        }

        // ToString
        public void ToString(ref string scopeToString)
        {
            scopeToString = scopeToString + " Address: " + Address + "\n";
            scopeToString = scopeToString + " SubnetMask: " + SubnetMask + "\n";
            scopeToString = scopeToString + " State: " + State + "\n";
            scopeToString = scopeToString + " Name: " + Name + "\n";
            scopeToString = scopeToString + " Force Flag: " + Forceflag + "\n";
            // Output order is fixed: scope fields, then ranges, then clients, then options.
            foreach (Range range in _excludeRanges)
            {
                range.ToString(ref scopeToString);
            }
            foreach (Client client in _clients)
            {
                client.ToString(ref scopeToString);
            }
            foreach (Option option in _options)
            {
                option.ToString(ref scopeToString);
            }

        }
        //internal structers
        /// <summary>
        /// define the limits of scope
        /// </summary>
        [Serializable]
        public class Range
        {
            /// <summary>
            /// Stored as plain strings with no check that they are addresses or that start comes
            /// before end.
            /// </summary>
            private string _startIP;
            private string _endIP;

            public Range(string startIP, string endIP)
            {
                _startIP = startIP;
                _endIP = endIP;
            }

            //getters and setters
            public string StartIP
            {
                get { return _startIP; }
                set { _startIP = value; }
            }
            public string EndIP
            {
                get { return _endIP; }
                set { _endIP = value; }
            }

            public void ToString(ref string rangToString)
            {
                rangToString = rangToString + " Start IP " + _startIP + "\n";
                rangToString = rangToString + " End IP " + _endIP + "\n";
            }
        }
      
        /// <summary>
        /// Option nested struct which contains a Clients option information (ID and value)
        /// </summary>
        [Serializable]
        public struct Option
        {
            /// <summary>
            /// Option is a struct, so reading it from the Options list gives a copy; to change an
            /// element, write a new value back through the list indexer.
            /// </summary>
            private string _optionID;
            private string _optionType;
            private string _optionValue;

            public Option(string optionID, string optionType, string optionValue)
            {
                _optionID = optionID;
                _optionType = optionType;
                _optionValue = optionValue;
            }

            //getters and setters
            public string OptionID
            {
                get { return _optionID; }
                set { _optionID = value; }
            }
            public string OptionType
            {
                get { return _optionType; }
                set { _optionType = value; }
            }
            public string OptionValue
            {
                get { return _optionValue; }
                set { _optionValue = value; }
            }
            /// <summary>
            /// Appends three lines, one for each field, to the caller's string.
            /// </summary>
            public void ToString(ref string optionToString)
            {
                optionToString = optionToString + " Option ID " + _optionID + "\n";
                optionToString = optionToString + " Option Type " + _optionType + "\n";
                optionToString = optionToString + " Option Value " + _optionValue + "\n";
            }
        }

        /// <summary>
        /// Type of States.
        /// </summary>
        [Serializable]
        public enum States
        {
            /// <summary>
            /// Underlying values are 0, 1 and 2, so default(States) equals DEACTIVE.
            /// </summary>
            DEACTIVE,
            ACTIVE,
            EMPTY
        }

        /// <summary>
        /// Type of ForceFlag.
        /// </summary>
        [Serializable]
        public enum ForceFlag
        {
            /// <summary>
            /// DHCPNOFORCE is 0, so an unset ForceFlag reads as DHCPNOFORCE.
            /// </summary>
            DHCPNOFORCE,
            DHCPFULLFORCE,
            EMPTY
        }
     
    }    
}
