/*
 * Holds one network client's settings (address, subnet mask, unique ID, names and an IP-mode flag)
 * as plain get/set properties. The two ToString forms render that state as indented " Label value"
 * lines, one appending to a caller's string and the other returning a new one. Both print IP Mode
 * every time and skip any string field still null.
 */
using System;

namespace Utils
{

    /// <summary>
    /// Serializable lets the runtime's serializers copy the private fields below when an instance
    /// is persisted or sent across a boundary.
    /// </summary>
    [Serializable] public class Client
    {
        string _address;
        string _subnetMask;
        string _uniqueID;
        string _name;
        string _fullName;
        /// <summary>
        /// Defaults to true in the constructor, while each string field starts null; null means
        /// unset, and both ToString forms omit unset fields.
        /// </summary>
        bool _ipMode;

        public Client()
        {
            _address = null;
            _subnetMask = null;
            _uniqueID = null;
            _name = null;
            _fullName = null;
            _ipMode = true;
        }

        public string Address
        {
            get
            {
                return _address;
            }
            set
            {
                _address = value;
            }
        }

        public string SubnetMask
        {
            get
            {
                return _subnetMask;
            }
            set
            {
                _subnetMask = value;
            }
        }

        public string UniqueID
        {
            get
            {
                return _uniqueID;
            }
            set
            {
                _uniqueID = value;
            }
        }

        public string Name
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }

        public string FullName
        {
            get
            {
                return _fullName;
            }
            set
            {
                _fullName = value;
            }
        }

        public bool IPMode
        {
            get
            {
                return _ipMode;
            }
            set
            {
                _ipMode = value;
            }
        }

        /// <summary>
        /// Appends to the caller's existing text instead of replacing it. A null argument behaves
        /// as empty because C# string concatenation treats null as "". The labels and order must
        /// stay in step with the override below.
        /// </summary>
        public void ToString(ref string clientToString)
        {
            clientToString += " IP Mode " + _ipMode + "\n";
            if (_address != null)
            {
                clientToString += " IP Address " + _address + "\n";
            }

            if (_subnetMask != null)
            {
                clientToString += " Subnet Mask " + _subnetMask + "\n";
            }

            if (_uniqueID != null)
            {
                clientToString += " Unique ID " + _uniqueID + "\n";
            }

            if (_name != null)
            {
                clientToString += " Name " + _name + "\n";
            }

            if (_fullName != null)
            {
                clientToString += " Full Name " + _fullName + "\n";
            }
        }

        public override string ToString()
        {
            string clientToString = null;
            clientToString += " IP Mode " + _ipMode + "\n";
            if (_address != null)
            {
                clientToString += " IP Address " + _address + "\n";
            }

            if (_subnetMask != null)
            {
                clientToString += " Subnet Mask " + _subnetMask + "\n";
            }

            if (_uniqueID != null)
            {
                clientToString += " Unique ID " + _uniqueID + "\n";
            }

            if (_name != null)
            {
                clientToString += " Name " + _name + "\n";
            }

            if (_fullName != null)
            {
                clientToString += " Full Name " + _fullName + "\n";
            }

            return clientToString;
        }
    }
}
