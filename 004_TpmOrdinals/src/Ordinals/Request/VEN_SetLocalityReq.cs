using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// TPM Signal and open a locality class
    /// </summary>
    public class VEN_SetLocalityReq : TPM_ORD_REQ
    {
        /// <summary>
        /// TPM Lpc Locality
        /// </summary>
        [Order(Order = 2)]
        private byte _locality;

        #region Initialization
        /// <summary>
        /// Construction funciton
        /// </summary>
        public VEN_SetLocalityReq()
        {
            // Both constructors set ordinal 0x20000001 and locality 0.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetLocality;
            _locality = 0;
        }

        /// <summary>
        /// Construction funciton
        /// </summary>
        /// <param name="header">TPM header</param>
        public VEN_SetLocalityReq(TPM_HEADER header):base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetLocality;
            _locality = 0;
        }
        #endregion

        #region Override
        /// <summary>
        /// rewrite toString(), get description of TPM Lpc Locality class
        /// </summary>
        /// <returns>description</returns>
        public override string ToString()
        {
            // The locality is the only field this request adds after the base request.
            return base.ToString() + "locality: " + Common.ValueOutput(_locality) + Common.NEW_LINE;
        }
        #endregion

        #region set/get
        /// <summary>
        /// Locality for TPM LPC
        /// </summary>
        public byte Locality
        {
            get { return _locality; }
            set { _locality = value; }
        }
        #endregion

    }
}
