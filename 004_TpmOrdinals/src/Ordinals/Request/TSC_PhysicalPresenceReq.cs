/*
 * Builds a physical-presence request holding one 16-bit flag word. Both constructors fix the
 * ordinal and start from the same default value.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
    public class TSC_PhysicalPresenceReq : TPM_ORD_REQ
    {

        /// <summary>
        /// The field is public, so it can be written directly as well as through PhysicalPresence.
        /// </summary>
        [Order(Order = 2)]
        [Sha1]
        public  UInt16 _physicalPresence;

        #region Download
        public TSC_PhysicalPresenceReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TSC_ORD_PhysicalPresence;
            // This is the starting flag value; set PhysicalPresence to send another.
            _physicalPresence = 0x0010;

        }
        public TSC_PhysicalPresenceReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TSC_ORD_PhysicalPresence;
            _physicalPresence = 0x0010;

        }
        #endregion
        public override string ToString()
        {
            return base.ToString() +
                "Physical Presence " + Utils.Common.PhysicalPresenceOutput(_physicalPresence) + Utils.Common.NEW_LINE;
        }

        public UInt16 PhysicalPresence
        {
            get
            {
                return _physicalPresence;
            }
            set
            {
                _physicalPresence = value;
            }
        }
    }
}
