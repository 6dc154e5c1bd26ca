/*
 * Builds the request for the vendor command VEN_ORD_SetContextCount, which carries a single 32-bit
 * context count ordered after the base request fields. Both constructors set the ordinal and reset
 * the count to 0, so any other count must be assigned through ContextCount. ToString appends the
 * count to the base text.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    ///  Request for command TPM_VEN_SetContextCount
    /// </summary>
    public class TPM_VEN_SetContextCountReq : TPM_ORD_REQ
    {
        [Order(Order = 2)]
        private UInt32 _contextCount;
        public TPM_VEN_SetContextCountReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_SetContextCount;
            _contextCount = 0;
        }
        public TPM_VEN_SetContextCountReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_SetContextCount;
            _contextCount = 0;
        }

        public override String ToString()
        {
            return base.ToString()
                + "ContextCount: " + Common.ValueOutput(_contextCount) + Common.NEW_LINE;
        }

        public UInt32 ContextCount
        {
            get 
            { 
                return _contextCount; 
            }
            set 
            {
                _contextCount = value; 
            }
        }
    }
}
