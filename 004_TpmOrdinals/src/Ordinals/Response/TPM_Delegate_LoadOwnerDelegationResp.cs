/*
 * Represents the TPM_Delegate_LoadOwnerDelegation response, which adds no fields to the AUTH1
 * response base. The constructors only set the ordinal, and ToString returns the base text
 * unchanged.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_Delegate_LoadOwnerDelegationResp : TPM_ORD_RESP_AUTH1
    {
        public TPM_Delegate_LoadOwnerDelegationResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_LoadOwnerDelegation;
        }
        public TPM_Delegate_LoadOwnerDelegationResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_LoadOwnerDelegation;
        }

        public override string ToString()
        {
            return base.ToString();
        }
    }
}
