using System;

using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represents to TPM_GetCapabilityResp response
    /// </summary>
    public class TPM_GetCapabilityResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Variable to store RespSize
        /// </summary>
        [Order(Order = 2)]
        [Sha1]
        private UInt32 _respSize;

        /// <summary>
        /// Variable to store Resp
        /// </summary>
        [Order(Order = 3)]
        [Size(VariableSize = "_respSize")]
        [Sha1]
        private byte[] _resp;

        /// <summary>
        /// Constructor: set to default value
        /// </summary>
        public TPM_GetCapabilityResp()
            : base()
        {
            // _resp stays null until the response body is parsed, which matches the zero size.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetCapability;
            this._respSize = 0;
        }

        /// <summary>
        /// Overload constructor. Set the header.
        /// </summary>
        public TPM_GetCapabilityResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetCapability;
            this._respSize = 0;
        }

        /// <summary>
        /// Override ToString method. For debugging
        /// </summary>
        public override string ToString()
        {
            // A 10-byte Size is a header-only reply, so RespSize and Resp were not returned and
            // are left out.
            if (DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE == Size)
            {
                return base.ToString();
            }
            return base.ToString()
                + "RespSize: " + Common.ValueOutput(this._respSize) + Common.NEW_LINE
                + "Resp: " + HexEncoding.ToString(this._resp) + Common.NEW_LINE;
        }

        /// <summary>
        /// Properties: RespSize
        /// </summary>
        public uint RespSize
        {
            get { return this._respSize; }
            set { this._respSize = value; }
        }

        /// <summary>
        /// Properties: Resp
        /// </summary>
        public byte[] Resp
        {
            get { return this._resp; }
            set { this._resp = value; }
        }
    }
}
