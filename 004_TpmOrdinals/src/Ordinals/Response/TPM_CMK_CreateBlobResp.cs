/*
 * Holds the one-authorization response to TPM_ORD_CMK_CreateBlob: a size-prefixed random value and
 * a size-prefixed output blob, followed by the inherited auth trailer. Constructors zero both
 * sizes and leave both arrays null until the response is filled. ToString prints only the base
 * text when the response size equals the header size, and otherwise prints every field.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>  
    ///  Ordinal: TPM_ORD_CMK_CreateBlob
    /// </summary>
    public class TPM_CMK_CreateBlobResp : TPM_ORD_RESP_AUTH1
    {
        [Sha1, Order(Order = 2)]
        private UInt32 _randomSize;     // Size of the optional new random value
        /// <summary>
        /// Size links to _randomSize by name, so the array length comes from that field. A random
        /// size of 0 means no random bytes.
        /// </summary>
        [Order(Order = 3), Size(VariableSize = "_randomSize"), Sha1]
        private byte[] _random;        // The new cipher information
        [Sha1, Order(Order = 4)]
        private UInt32 _outDataSize;     // This is the size of the outData blob
        /// <summary>
        /// The same pairing as above, with _outDataSize giving the length of _outData.
        /// </summary>
        [Size(VariableSize = "_outDataSize"), Order(Order = 5), Sha1]
        private byte[] _outData;        // This is the result of the encryption of the inData

        public TPM_CMK_CreateBlobResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateBlob;
            this._randomSize = 0;
            this._random = null;
            this._outDataSize = 0;
            this._outData = null;
        }

        public TPM_CMK_CreateBlobResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateBlob;
            this._randomSize = 0;
            this._random = null;
            this._outDataSize = 0;
            this._outData = null;
        }

        public override String ToString()
        {
            // A response of exactly header size carries no body or trailer, so the fields, still
            // null or zero, are not printed.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString() + "RandomSize: " + Common.ValueOutput(this._randomSize) + Common.NEW_LINE +
                "Random: " + HexEncoding.ToString(this._random) + Common.NEW_LINE +
                "OutDataSize: " + Common.ValueOutput(this._outDataSize) + Common.NEW_LINE +
                "OutData: " + HexEncoding.ToString(this._outData) + Common.NEW_LINE +
                "Trailer1: " + Trailer1.ToString() + Common.NEW_LINE;
        }

        public byte[] Random
        {
            get { return _random; }
            set { _random = value; }
        }

        public UInt32 RandomSize
        {
            get { return _randomSize; }
            set { _randomSize = value; }
        }

        public UInt32 OutDataSize
        {
            get { return _outDataSize; }
            set { _outDataSize = value; }
        }

        public byte[] OutData
        {
            get { return _outData; }
            set { _outData = value; }
        }
    }
}
