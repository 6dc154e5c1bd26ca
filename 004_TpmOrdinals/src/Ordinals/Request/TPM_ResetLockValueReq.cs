/*
 * Builds the one-authorization TPM_ORD_ResetLockValue request, which has no body fields of its
 * own. The constructors only set the ordinal, and ToString adds the inherited auth trailer.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    ///  Ordinal: TPM_ORD_ResetLockValue
    /// </summary>
    public class TPM_ResetLockValueReq : TPM_ORD_REQ_AUTH1
    {
        public TPM_ResetLockValueReq()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ResetLockValue;
        }

        public TPM_ResetLockValueReq(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ResetLockValue;
        }

        public override String ToString()
        {
            // A blank line separates the base text from the trailer.
            return base.ToString() + Common.NEW_LINE + " Trailer: " + this._trailer1.ToString() + Common.NEW_LINE;
        }
    }
}
