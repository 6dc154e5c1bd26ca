using System;

using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represent TPM_UnBindResp, it inherits TPM_ORD_RESP_AUTH1
    /// </summary>
    public class TPM_UnBindResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// Variable to store Size Of Out Data received
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private UInt32 _outDataSize;

        /// <summary>
        /// Variable to store Out Data
        /// </summary>
        [Sha1]
        [Order(Order = 3)]
        [Size(VariableSize = "_outDataSize")]
        private byte[] _outData;

        /// <summary>
        /// Default constructor
        /// </summary>
        public TPM_UnBindResp()
            : base()
        {
            // _outData stays null until a response body fills it, which matches the zero size.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_UnBind;
            this._outDataSize = 0;
        }

        /// <summary>
        /// Overload constructor. To set header.
        /// </summary>
        public TPM_UnBindResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_UnBind;
            this._outDataSize = 0;
        }

        /// <summary>
        /// Override ToString method: for debugging
        /// </summary>
        public override string ToString()
        {
            // A Size of 0x0A means only the 10-byte header came back, so no data or auth trailer
            // follows and only the header is printed.
            if (DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE == Size)
            {
                return base.ToString();
            }
            return base.ToString() 
                + "OUT DATA SIZE: " + Common.ValueOutput(this._outDataSize) + Common.NEW_LINE
                + "OUT DATA:" + HexEncoding.ToString(this._outData)+ Common.NEW_LINE
                + "TRAILER AUTH1:" + this._trailer1 + Common.NEW_LINE;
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
