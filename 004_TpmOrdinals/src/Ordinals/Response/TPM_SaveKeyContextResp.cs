namespace TpmOrdinals.Ordinals.Response
{
    using TpmOrdinals.Utils;

    /// <summary>
    /// The TPM_SaveKeyContextResp class parses the response formatted from the TPM SaveKeyContext command.
    /// </summary>
    /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_SaveKeyContextReq">TpmOrdinals.Ordinals.TPM_SaveKeyContextReq class</seealso>
    public class TPM_SaveKeyContextResp : TPM_ORD_RESP
    {
        /// <summary>
        /// size of the TPM_KEY_CONTEXT_BLOB
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private uint _keyContextSize;
        /// <summary>
        /// blob representing this context
        /// </summary>
        [Order(Order = 3)]
        [Size(VariableSize = "_keyContextSize")]
        [Sha1]
        private byte[] _keyContextBlob;
        /// <summary>
        /// This is the constructor that construct a TPM_SaveKeyContextResp object with the default values.
        /// </summary>
        public TPM_SaveKeyContextResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveKeyContext;
            // The size starts at 0 and the blob at null, which matches an empty context before
            // parsing.
            _keyContextSize = 0x00;
        }
        /// <summary>
        /// This is the constructor that construct a TPM_SaveKeyContextResp object with the specified header.
        /// </summary>
        /// <param name="header">Parsed header of the response</param>
        public TPM_SaveKeyContextResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveKeyContext;
            _keyContextSize = 0x00;
        }
        /// <summary>
        /// This is to re-write the ToString method to get the data of the instance of the TPM_SaveKeyContextResp class in the string format.
        /// </summary>
        /// <returns>The string data of the TPM_SaveKeyContextResp object regarding its heading and value</returns>
        public override string ToString()
        {
            // A 10-byte response is header only (tag, size and return code), as on failure, so the
            // context fields are not shown.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            // The blob's length comes from _keyContextSize ([Size(VariableSize =
            // "_keyContextSize")]), so the two stay paired when parsed.
            return base.ToString()
                + "KEY CONTEXT SIZE: "
                + TpmOrdinals.Utils.Common.ValueOutput(_keyContextSize)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "KEY CONTEXT BLOB: "
                + TpmOrdinals.Utils.HexEncoding.ToString(_keyContextBlob)
                + TpmOrdinals.Utils.Common.NEW_LINE;
        }
        /// <summary>
        /// size of the TPM_KEY_CONTEXT_BLOB
        /// </summary>
        public uint KeyContextSize
        {
            get
            {
                return _keyContextSize;
            }
            set
            {
                // This must equal KeyContextBlob.Length; renaming _keyContextSize also breaks the
                // VariableSize string that refers to it.
                _keyContextSize = value;
            }
        }
        /// <summary>
        /// blob representing this context
        /// </summary>
        public byte[] KeyContextBlob
        {
            get
            {
                return _keyContextBlob;
            }
            set
            {
                _keyContextBlob = value;
            }
        }
    }
    /// <summary>
    /// The TPM_OwnerReadInternalPubResp class parses the response formatted from the TPM TPM_OwnerReadInternal command.
    /// </summary>
    /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_OwnerReadInternalpubReq">TpmOrdinals.Ordinals.TPM_OwnerReadInternalpubReq class</seealso>
    /// <seealso cref="TpmOrdinals.Ordinals.Response.TPM_ORD_RESP_AUTH1">TpmOrdinals.Ordinals.Response.TPM_ORD_RESP_AUTH1 class</seealso>
    public class TPM_OwnerReadInternalPubResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// The public key for the entity
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private DataStructure.TPM_PUBKEY _publicPortion;
        /// <summary>
        /// This is the constructor that construct a TPM_OwnerReadInternalPubResp object with the default values.
        /// </summary>
        public TPM_OwnerReadInternalPubResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerReadInternalPub;
            // A default TPM_PUBKEY lets ToString run before a response has been parsed into this
            // object.
            _publicPortion = new DataStructure.TPM_PUBKEY();
        }
        /// <summary>
        /// This is the constructor that construct a TPM_OwnerReadInternalPubResp object with the specified header.
        /// </summary>
        /// <param name="header">Parsed header of the response</param>
        public TPM_OwnerReadInternalPubResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerReadInternalPub;
            _publicPortion = new DataStructure.TPM_PUBKEY();
        }
        /// <summary>
        /// This is to re-write the ToString method to get the data of the instance of the TPM_OwnerReadInternalPubResp class in the string format.
        /// </summary>
        /// <returns>The string data of the TPM_OwnerReadInternalPubResp object regarding its heading and value</returns>
        public override string ToString()
        {
            // In TPM1 if the result is FAIL, the return data only contains the response header.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            return base.ToString()
                + "PublicPortion " + _publicPortion.ToString()
                + "Trailer " + _trailer1.ToString()
                + TpmOrdinals.Utils.Common.NEW_LINE;
        }
        /// <summary>
        /// The public key for the entity
        /// </summary>
        public DataStructure.TPM_PUBKEY PublicPortion
        {
            get
            {
                return _publicPortion;
            }
            set
            {
                _publicPortion = value;
            }
        }
    }

    /// <summary>
    /// The TPM_Delegate_UpdateVerificationResp class parses the response returned from the TPM device
    /// for the TPM_Delegate_UpdateVerification command.
    /// </summary>
    /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_Delegate_UpdateVerificationReq">TpmOrdinals.Ordinals.TPM_Delegate_UpdateVerificationReq class</seealso>
    /// <seealso cref="TpmOrdinals.Ordinals.Response.TPM_ORD_RESP_AUTH1">TpmOrdinals.Ordinals.Response.TPM_ORD_RESP_AUTH1 class</seealso>
    public class TPM_Delegate_UpdateVerificationResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// The size of the outputData parameter
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private uint _outputSize;
        /// <summary>
        /// The updated delegation ready for migration
        /// </summary>
        [Size(VariableSize = "_outputSize")]
        [Sha1]
        [Order(Order = 3)]
        private byte[] _outputData;
        /// <summary>
        /// This is the constructor that construct a TPM_Delegate_UpdateVerificationResp object with the default values.
        /// </summary>
        public TPM_Delegate_UpdateVerificationResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_UpdateVerification;
        }
        /// <summary>
        /// This is the constructor that construct a TPM_Delegate_UpdateVerificationResp object with the specified header.
        /// </summary>
        /// <param name="header">Parsed header of the response</param>
        public TPM_Delegate_UpdateVerificationResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_UpdateVerification;
        }
        /// <summary>
        /// This is to re-write the ToString method to get the data of the instance of the TPM_Delegate_UpdateVerificationResp class in the string format.
        /// </summary>
        /// <returns>The string data of the TPM_Delegate_UpdateVerificationResp object regarding its heading and value</returns>
        public override string ToString()
        {
            // A 10-byte response carries only the header, so there is no output data or trailer to
            // print.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString()
                + "OutputSize: "
                + TpmOrdinals.Utils.Common.ValueOutput(_outputSize)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "OutputData: "
                + TpmOrdinals.Utils.HexEncoding.ToString(_outputData)
                + TpmOrdinals.Utils.Common.NEW_LINE;
        }

        /// <summary>
        /// The size of the outputData parameter
        /// </summary>
        public uint OutputSize
        {
            get
            {
                return _outputSize;
            }
            set
            {
                _outputSize = value;
            }
        }

        /// <summary>
        /// The updated delegation ready for migration
        /// </summary>
        public byte[] OutputData
        {
            get
            {
                return _outputData;
            }
            set
            {
                _outputData = value;
            }
        }
    }
}
