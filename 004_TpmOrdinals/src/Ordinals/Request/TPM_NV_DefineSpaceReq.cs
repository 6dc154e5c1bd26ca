/*
 * Request layout for defining an NV space, using the single-auth request base. It carries public
 * NV attributes followed by an encrypted auth value. Both constructors fix the ordinal and create
 * empty instances of both structures. The caller is expected to fill those through PubInfo and
 * EncAuth.
 */
namespace TpmOrdinals.Ordinals.Request
{
    using DataStructure;
    using DataType;
    using TpmOrdinals.Utils;

    /// <summary>
    /// TPM_NV_DefineSpace request wrapper
    /// </summary>
    public class TPM_NV_DefineSpaceReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// Orders 2 and 3 place the public info before the encrypted auth, and both carry Sha1.
        /// </summary>
        [Order(Order = 2)]
        [Sha1]
        private TPM_NV_DATA_PUBLIC _pubInfo;
        [Order(Order = 3)]
        [Sha1]
        private TPM_AUTHDATA _encAuth;

        public TPM_NV_DefineSpaceReq()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_DefineSpace; // fixed

            this._pubInfo = new TPM_NV_DATA_PUBLIC(); // fill by user
            this._encAuth = new TPM_AUTHDATA(); // fill by user
        }

        public TPM_NV_DefineSpaceReq(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_DefineSpace; // fixed

            this._pubInfo = new TPM_NV_DATA_PUBLIC(); // fill by user
            this._encAuth = new TPM_AUTHDATA(); // fill by user
        }

        public override string ToString()
        {
            // Prints each part on its own line after the base text, ending with the single-auth
            // trailer.
            return base.ToString() +
                    "PUB INFO: " + this._pubInfo.ToString() + Common.NEW_LINE +
                    "ENC AUTH: " + this._encAuth.ToString() + Common.NEW_LINE +
                    "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE;
        }

        #region getter_setter

        public TPM_NV_DATA_PUBLIC PubInfo
        {
            get { return this._pubInfo; }
            set { this._pubInfo = value; }
        }

        public TPM_AUTHDATA EncAuth
        {
            get { return this._encAuth; }
            set { this._encAuth = value; }
        }

        #endregion
    }
}
