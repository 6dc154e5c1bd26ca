/*
 * Parameterless request for the save-state ordinal. Each constructor only sets the ordinal, the
 * header one after base(header) runs.
 */
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_SaveStateReq : TPM_ORD_REQ
    {
        #region Constructor
        public TPM_SaveStateReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveState;
        }
        public TPM_SaveStateReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveState;
        }
        #endregion
    }
}
