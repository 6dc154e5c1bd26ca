/*
 * Request layout for a quote command, using the single-auth request base. It carries a key handle,
 * external nonce data, a PCR selection and an add-version flag. Both constructors fix the ordinal
 * and reset those four fields to 0 or to new empty instances. The caller fills them in through the
 * properties.
 */
namespace TpmOrdinals.Ordinals.Request
{
    using DataStructure;
    using DataType;
    using TpmOrdinals.Utils;

    public class TPM_Quote2Req : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// Order 2 has no Sha1 attribute, while the three fields after it do.
        /// </summary>
        [Order(Order = 2)]
        private uint _keyHandle;
        [Order(Order = 3)]
        [Sha1]
        private TPM_NONCE _externalData;
        [Order(Order = 4)]
        [Sha1]
        private TPM_PCR_SELECTION _targetPCR;
        /// <summary>
        /// A single byte flag. It defaults to 0 and is printed through ValueOutput like the handle.
        /// </summary>
        [Order(Order = 5)]
        [Sha1]
        private byte _addVersion;

        public TPM_Quote2Req()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Quote2 ; // fixed
            this._keyHandle = 0x0; // fill by user
            this._externalData = new TPM_NONCE(); // fill by user
            this._targetPCR = new TPM_PCR_SELECTION(); // fill by user
            this._addVersion = 0x0; // fill by user
        }

        public TPM_Quote2Req(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Quote2; // fixed
            this._keyHandle = 0x0; // fill by user
            this._externalData = new TPM_NONCE(); // fill by user
            this._targetPCR = new TPM_PCR_SELECTION(); // fill by user
            this._addVersion = 0x0; // fill by user
        }

        public override string ToString()
        {
            // The fields are concatenated without separators, so each value's own ToString decides
            // the spacing. Only one NEW_LINE closes the text, after the trailer.
            return base.ToString() +
                "KeyHandle: " + Utils.Common.ValueOutput(this._keyHandle) + 
				"ExternalData: " + this._externalData.ToString() + 
				"TargetPCR: " + this._targetPCR.ToString() + 
                "AddVersion: " + Utils.Common.ValueOutput(this._addVersion) + 
				"Trailer1: " + this._trailer1.ToString() + 
				Common.NEW_LINE
				;
        }

        #region getter_setter

        public uint KeyHandle
        {
            get { return this._keyHandle; }
            set { this._keyHandle = value; }
        }

        public TPM_NONCE ExternalData
        {
            get { return this._externalData; }
            set { this._externalData = value; }
        }

        public TPM_PCR_SELECTION TargetPCR
        {
            get { return this._targetPCR; }
            set { this._targetPCR = value; }
        }

        public byte AddVersion
        {
            get { return this._addVersion; }
            set { this._addVersion = value; }
        }

        #endregion
    }

}
