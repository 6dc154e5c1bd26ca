/*
 * Holds the one-authorization response to TPM_ORD_MigrateKey: an output size and the output bytes
 * whose length it gives, then the inherited trailer. Constructors set the ordinal, a size of 0 and
 * a null array. ToString returns only the base text when the response is header-sized, and
 * otherwise prints the size, the bytes as hex and the trailer.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>  
    ///  Ordinal: TPM_ORD_MigrateKey
    ///  
    /// The returned value is the encrypted result.
    /// 
    /// </summary>
    public class TPM_MigrateKeyResp : TPM_ORD_RESP_AUTH1
    {
        [Sha1, Order(Order = 2)]
        private UInt32 _outDataSize;     // This is the size of the outData blob

        /// <summary>
        /// The Size attribute names _outDataSize as a string, so that field must keep its name. An
        /// OutDataSize of 128 pairs with 128 bytes of OutData.
        /// </summary>
        [Sha1, Order(Order = 3), Size(VariableSize = "_outDataSize")]
        private byte[] _outData;        // This is the result of the encryption of the inData

        public TPM_MigrateKeyResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MigrateKey;
            this._outDataSize = 0;
            this._outData = null;
        }

        public TPM_MigrateKeyResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MigrateKey;
            this._outDataSize = 0;
            this._outData = null;
        }

        public override String ToString()
        {
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString() + "OutDataSize: " + Common.ValueOutput(this._outDataSize) + Common.NEW_LINE +
                "OutData: " + HexEncoding.ToString(this._outData) + Common.NEW_LINE +
                "Trailer1: " + Trailer1.ToString() + Common.NEW_LINE;
        }

        public UInt32 OutDataSize
        {
            get { return _outDataSize; }
            set { _outDataSize = value; }
        }

        public byte[] OutData
        {
            get{ return _outData; }
            set{ _outData = value; }
        }
     }
}
