/*
 * Models the response to Delegate_VerifyDelegation, which has no body fields. Both constructors
 * set only the ordinal, and ToString returns exactly the base output.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{    
    public class TPM_Delegate_VerifyDelegationResp : TPM_ORD_RESP
    {
        #region Constructors
        public TPM_Delegate_VerifyDelegationResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_VerifyDelegation;            
        }

        public TPM_Delegate_VerifyDelegationResp(TPM_HEADER header)
            : base(header)
        {          
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_VerifyDelegation;            
        }
        #endregion

        #region Base Class Overrides
        public override string ToString()
        {
            return base.ToString();
        }
        #endregion
    }          
}
