/*
 * Builds the ReleaseCounter request with one authorization trailer and a 32-bit counter ID at
 * Order 2, zero by default. ToString prints the ID and then the trailer after the base text.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_ReleaseCounterReq : TPM_ORD_REQ_AUTH1
    {
        [Sha1]
        [Order(Order = 2)]
        private uint _countID;
	
        public TPM_ReleaseCounterReq() : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseCounter;
            _countID = 0;
        }

        public TPM_ReleaseCounterReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseCounter;
            _countID = 0;
        }

        public override string ToString()
        {
            return base.ToString() + Common.NEW_LINE +
                "Counter ID: " + Common.ValueOutput(_countID) + Common.NEW_LINE +
                " Trailer: " + _trailer1.ToString();
        }

        /// <summary>
        /// CounterID reads and writes the field _countID directly.
        /// </summary>
        public uint CounterID
        {
            get { return _countID; }
            set { _countID = value; }
        }
    }
}
