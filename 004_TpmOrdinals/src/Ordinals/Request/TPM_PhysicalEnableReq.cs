/*
 * Builds a request for the PhysicalEnable ordinal with no body fields. Both constructors only set
 * _ordinal, and one of them first hands a header to TPM_ORD_REQ.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{    
    public class TPM_PhysicalEnableReq : TPM_ORD_REQ
    {
        #region Constructors
        public TPM_PhysicalEnableReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalEnable;
        }

        public TPM_PhysicalEnableReq(TPM_HEADER header)
            : base(header)
        {            
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalEnable;
        }
        #endregion
    }    
}
