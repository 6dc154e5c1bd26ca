/*
 * Holds the one-authorization response to TPM_ORD_CreateCounter: the new counter's ID and its
 * counter value structure. Constructors set the ordinal, an ID of 0 and an empty counter value.
 * ToString prints these and the trailer unless the response size equals the header size.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>  
    ///  Ordinal: TPM_ORD_CreateCounter
    /// 
    ///  Create a monotonic counter
    ///  
    /// </summary>
    public class TPM_CreateCounterResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// Order numbering starts at 2, as in the other ordinal classes, and the ID precedes the
        /// value.
        /// </summary>
        [Order(Order = 2), Sha1]
        private UInt32 _countID;

        [Sha1, Order(Order = 3)]
        private TPM_COUNTER_VALUE _counterValue;

        public TPM_CreateCounterResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateCounter;
            this._countID = 0;
            this._counterValue = new TPM_COUNTER_VALUE();
        }

        public TPM_CreateCounterResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateCounter;
            this._countID = 0;
            this._counterValue = new TPM_COUNTER_VALUE();
        }

        public override String ToString()
        {
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            // The trailer line ends without NEW_LINE, unlike the lines before it.
            return base.ToString() + Common.NEW_LINE +
                " Counter ID: " + Common.ValueOutput(this._countID) + Common.NEW_LINE +
                " Counter Value: " + this._counterValue.ToString() + Common.NEW_LINE +
                " Trailer: " + this._trailer1.ToString();
        }

        public UInt32 CounterID
        {
            get { return _countID; }
            set { _countID = value; }
        }


        public TPM_COUNTER_VALUE CounterValue
        {
            get { return _counterValue; }
            set { _counterValue = value; }
        }
    }
}
