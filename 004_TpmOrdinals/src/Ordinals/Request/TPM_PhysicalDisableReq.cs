using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// A request with no parameters, so its wire form is only the base request with ordinal 112.
    /// </summary>
    public class TPM_PhysicalDisableReq : TPM_ORD_REQ
    {
        #region Initialization
        public TPM_PhysicalDisableReq()
        {
            _ordinal = uint.Parse("112");
        }
        /// <summary>
        /// Initialize defaults and Ordinal (_ordinal) for the class.
        /// </summary>
        public TPM_PhysicalDisableReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = uint.Parse("112");
        }
        #endregion
    }
}
