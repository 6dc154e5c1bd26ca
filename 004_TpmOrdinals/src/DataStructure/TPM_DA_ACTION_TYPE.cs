using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_DA_ACTION_TYPE.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DA_ACTION_TYPE
    {
        // sequence of octets that represent the structure tag
        private ushort _tag;
        
        // the bit positions represent the actions taken.
        private uint _actions;
        /// <summary>
        /// Constructor, Initialize defaults for all members.
        /// </summary>
        public TPM_DA_ACTION_TYPE()
        {
            // Only the tag gets a value here, so the actions field stays 0 until it is set.
            _tag = 0x0039;     // TPM_TAG_DA_ACTION_TYPE
        }
        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        /// <returns>The string which represents the TPM_DA_ACTION_TYPE data.</returns>
        public override string ToString()
        {
            // The actions value is printed as a single number and is not broken down into bit
            // names.
            return "Tag: " + (TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)_tag + Common.NEW_LINE +
                   "Action : " + Common.ValueOutput(_actions) + Common.NEW_LINE;
        }
        /// <summary>
        /// Get or set tag value
        /// </summary>
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }
        /// <summary>
        /// Get or set actions value
        /// </summary>
        public uint Actions
        {
            get { return _actions; }
            set { _actions = value; }
        }
    }
}
