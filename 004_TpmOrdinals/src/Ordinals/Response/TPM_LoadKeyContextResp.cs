using System;

using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Mapped to TPM_LoadKeyContextResp response
    /// </summary>
    public class TPM_LoadKeyContextResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Variable to store Key Handle
        /// </summary>
        [Order(Order = 2)]
        private UInt32 _keyHandle;

        /// <summary>
        /// Constructor: Set to default value
        /// </summary>
        public TPM_LoadKeyContextResp()
            : base()
        {
            // The handle starts at zero until a full response is parsed.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKeyContext;
            this._keyHandle = 0;
        }

        /// <summary>
        /// Overload constructor. To set header.
        /// </summary>
        public TPM_LoadKeyContextResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKeyContext;
            this._keyHandle = 0;
        }

        /// <summary>
        /// Override ToString method. For debugging.
        /// </summary>
        public override string ToString()
        {
            // A 10-byte Size is a header-only reply, so no key handle was returned and it is not
            // printed.
            if (DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE == Size)
            {
                return base.ToString();
            }
            return base.ToString() + "KEY HANDLE: " + Common.ValueOutput(this._keyHandle) + Common.NEW_LINE;
        }

        /// <summary>
        /// Properties: Key Handle
        /// </summary>
        public uint KeyHandle
        {
            get { return this._keyHandle; }
            set { this._keyHandle = value; }
        }
    }
}
