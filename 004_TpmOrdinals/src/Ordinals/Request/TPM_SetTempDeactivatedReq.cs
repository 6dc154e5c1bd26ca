/*
 * Authorized request that has no parameters of its own, only the ordinal and the inherited
 * trailer1. Its text form adds that trailer to the base output.
 */
using TpmOrdinals.Ordinals;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_SetTempDeactivatedReq : TPM_ORD_REQ_AUTH1
    {
        #region Initialization
        public TPM_SetTempDeactivatedReq()
        {
            // This runs after the base constructor, so the object always ends up holding ordinal
            // 115.
            _ordinal = uint.Parse("115");
        }
        /// <summary>
        /// Initialize defaults and Ordinal (_ordinal) for the class.
        /// </summary>
        public TPM_SetTempDeactivatedReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = uint.Parse("115");
        }
        #endregion

        #region Override
        public override string ToString()
        {
            // The trailer is printed here because no field of this class shows it.
            return base.ToString() +
                "Trailer1 " + _trailer1.ToString() + Common.NEW_LINE;
        }
        #endregion
    }
}
