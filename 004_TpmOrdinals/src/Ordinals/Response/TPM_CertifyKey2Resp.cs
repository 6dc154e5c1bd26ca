using System;

using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represent TPM_CertifyKey2Resp mapped to TPM_ORD_RESP and inherits TPM_ORD_RESP_AUTH2 
    /// </summary>
    public class TPM_CertifyKey2Resp : TPM_ORD_RESP_AUTH2
    {
        /// <summary>
        /// Variable to store certify info
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private TPM_CERTIFY_INFO2 _certifyInfo;

        /// <summary>
        /// Variable to store size of Out Data
        /// </summary>
        [Sha1]
        [Order(Order = 3)]
        private UInt32 _outDataSize;

        /// <summary>
        /// Variable to store Out Data
        /// </summary>
        [Size(VariableSize = "_outDataSize")]
        [Order(Order = 4)]
        [Sha1]
        private byte[] _outData;
        
        /// <summary>
        /// Default Constructor
        /// </summary>
        public TPM_CertifyKey2Resp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifyKey2;
            // A fresh TPM_CERTIFY_INFO2 is created so that it carries its default tag and payload
            // type before parsing.
            this._certifyInfo = new TPM_CERTIFY_INFO2();
            this._outDataSize = 0;
        }

        /// <summary>
        /// Overload constructor. To set header.
        /// </summary>
        public TPM_CertifyKey2Resp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifyKey2;
            this._certifyInfo = new TPM_CERTIFY_INFO2();
            this._outDataSize = 0;
        }

        /// <summary>
        /// Override ToString method: for debugging
        /// </summary>
        public override string ToString()
        {
            // A 10-byte Size is a header-only reply, so the certify info, the data and both auth
            // trailers are absent.
            if (DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE == Size)
            {
                return base.ToString();
            }
            return base.ToString()
                + " CertifyInfo: " + _certifyInfo + " OutDataSize: " + Common.ValueOutput(this._outDataSize)
                + " OutData: " + HexEncoding.ToString(this._outData) + Common.NEW_LINE
                + "TrailerAuth1: " + Common.NEW_LINE + this._trailer1
                + Common.NEW_LINE + "TrailerAuth2: " + Common.NEW_LINE + this._trailer2;
        }

        /// <summary>
        /// Properties: CertifyInfo
        /// </summary>
        public TPM_CERTIFY_INFO2 CertifyInfo
        {
            get { return this._certifyInfo; }
            set { this._certifyInfo = value; }
        }

        /// <summary>
        /// Properties: OutDataSize
        /// </summary>
        public uint OutDataSize
        {
            get { return this._outDataSize; }
            set { this._outDataSize = value; }
        }

        /// <summary>
        /// Properties: OutData
        /// </summary>
        public byte[] OutData
        {
            get { return this._outData; }
            set { this._outData = value; }
        }
    }
}
