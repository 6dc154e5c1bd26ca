/*
 * Request layout for loading a key under a parent handle, using the single-auth request base. The
 * ordinal is fixed by both constructors. The parent handle defaults to 0 and the key to a new
 * TPM_KEY_GEN, and the caller replaces both through the properties.
 */
namespace TpmOrdinals.Ordinals.Request
{
    using System;
    using DataStructure;
    using DataType;
    using TpmOrdinals.Utils;

    /// <summary>
    /// TPM_LoadKey request wrapper
    /// </summary>
    public class TPM_LoadKeyReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// The only field here without the Sha1 attribute; the key that follows carries it.
        /// </summary>
        [Order(Order = 2)]
        private uint _parentHandle;
        [Order(Order = 3)]
        [Sha1]
        private TPM_KEY_GEN _inKey;

        public TPM_LoadKeyReq()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKey; // fixed

            this._parentHandle = 0x0;
            this._inKey = new TPM_KEY_GEN();
        }

        public TPM_LoadKeyReq(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKey; // fixed

            this._parentHandle = 0x0;
            this._inKey = new TPM_KEY_GEN();
        }

        public override String ToString()
        {
            // The handle is formatted by KeyHandleOutput. The key line ends with a literal "\n"
            // rather than Common.NEW_LINE.
            return base.ToString() +
                    "PATENT HANDLE:" + Utils.Common.KeyHandleOutput(this._parentHandle) + Common.NEW_LINE +
                    "TPM KEY:" + this._inKey.ToString() + " \n" +
                    "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE;
        }

        #region getter_setter

        public uint ParentHandle
        {
            get { return this._parentHandle; }
            set { this._parentHandle = value; }
        }

        public TPM_KEY_GEN InKey
        {
            get { return this._inKey; }
            set { this._inKey = value; }
        }

        #endregion
    }
}
