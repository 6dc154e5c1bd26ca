using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    // Summary: This ordinal provides Protected Storage.
    // It uses an additional query parameter "pcrInfo" to indicate which PCRs to use and the
    // digest values that the PCRs must match before the decryption is performed.
    // The encryption is performed with the key indicated in the keyHandle parameter.
    public class TPM_SealxResp : TPM_ORD_RESP_AUTH1
    {
        #region Private variables

        //Sha1 - traits reference
        [Sha1()]
        [Order(Order = 2)]

        //Sealed - The encrypted output
        private TpmOrdinals.DataStructure.TPM_STORED_DATA12 _sealedData;

        #endregion

        #region Constructors

        /// <summary>
        /// The sealed-data object is created up front so that ToString and packing never see null.
        /// </summary>
        public TPM_SealxResp() 
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Sealx;
            _sealedData = new TpmOrdinals.DataStructure.TPM_STORED_DATA12();
        }

        public TPM_SealxResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Sealx;
            _sealedData = new TpmOrdinals.DataStructure.TPM_STORED_DATA12();
        }

        #endregion

        #region Methods

        //Method returns a string representation of the TPM_SealxResp structure.
        public override string ToString()
        {
            // A 10-byte response is a header alone, as on an error return, so only the base fields
            // exist and the body and trailer are not printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString()
                       + "SEALED DATA: " + _sealedData.ToString()
                       + Common.NEW_LINE
                       + "TRAILER AUTH1:" + _trailer1.ToString()
                       + Common.NEW_LINE;
            }          
        }

        #endregion

        #region Properties

        /// <summary>
        /// The sealed blob the chip returns, packed at Order 2 and included in the SHA-1 hash.
        /// </summary>
        public TpmOrdinals.DataStructure.TPM_STORED_DATA12 SealedData
        {
            get { return _sealedData; }
            set { _sealedData = value; }
        }

        #endregion
    }
}
