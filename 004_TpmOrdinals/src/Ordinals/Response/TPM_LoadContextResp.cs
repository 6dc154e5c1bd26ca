using System;

using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Mapped to TPM_LoadContextResp response
    /// </summary>
    public class TPM_LoadContextResp : TPM_ORD_RESP
    {
        /// <summary>
        /// This is a handle for the loaded context that refers to the new session
        /// </summary>
        [Order(Order = 2)]
        private UInt32 _handle;

        /// <summary>
        /// Constructor: Set to default value
        /// </summary>
        public TPM_LoadContextResp()
            : base()
        {
            // The handle starts at zero until a full response is parsed.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadContext;
            this._handle = 0;
        }

        /// <summary>
        /// Overload constructor. To set header.
        /// </summary>
        public TPM_LoadContextResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadContext;
            this._handle = 0;
        }

        /// <summary>
        /// Override ToString method. For debugging.
        /// </summary>
        public override string ToString()
        {
            // A 10-byte Size is a header-only reply, so no session handle was returned and it is
            // not printed.
            if (DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE == Size)
            {
                return base.ToString();
            }
            return base.ToString() + "Handle: " + Common.ValueOutput(this._handle) + Common.NEW_LINE;
        }

        /// <summary>
        /// Properties: Handle
        /// </summary>
        public uint Handle
        {
            get { return this._handle; }
            set { this._handle = value; }
        }
    }
}
