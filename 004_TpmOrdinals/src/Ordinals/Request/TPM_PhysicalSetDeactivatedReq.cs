/*
 * Builds the PhysicalSetDeactivated request on TPM_ORD_REQ, which carries no authorization
 * trailer. It holds a single state byte at Order 2, which both constructors start at 0.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_PhysicalSetDeactivatedReq : TPM_ORD_REQ
    {
        // state is a non-encrypted boolean 
        [Order(Order = 2)]
        [Sha1]
        private byte _state;

        public TPM_PhysicalSetDeactivatedReq() : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalSetDeactivated;
            _state = 0;
        }

        public TPM_PhysicalSetDeactivatedReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalSetDeactivated;
            _state = 0;
        }

        public override string ToString()
        {
            return base.ToString() + "State " + Common.ValueOutput(_state) + Common.NEW_LINE;
        }

        /// <summary>
        /// The setter accepts any byte, and ToString prints it as a number after "State".
        /// </summary>
        public byte State
        {
            get { return _state; }
            set { _state = value; }
        }
    }
}
