/*
 * Holds a tag and two TPM_DIGEST values and turns them into one line of text for display. The
 * parameterless constructor presets the tag to 0x0033 and creates two new digests. The other
 * constructor stores the references it is given as they are.
 */
namespace TpmOrdinals.DataStructure
{
    using DataEnum;
    using TpmOrdinals.Utils;
    using TpmOrdinals.DataType;

    public class TPM_CMK_MIGAUTH
    {
        private ushort _tag;
        private TPM_DIGEST _msaDigest;
        private TPM_DIGEST _pubKeyDigest;

        public TPM_CMK_MIGAUTH()
        {
            this._tag = 0x0033;
            this._msaDigest = new TPM_DIGEST();
            this._pubKeyDigest = new TPM_DIGEST();
        }

        public TPM_CMK_MIGAUTH(ushort tag, TPM_DIGEST msaDigest, TPM_DIGEST pubKeyDigest)
        {
            this._tag = tag;
            this._msaDigest = msaDigest;
            this._pubKeyDigest = pubKeyDigest;
        }

        public override string ToString()
        {
            // No separator is added between the tag text and "MsaDigest:", or between the first
            // digest and "PubKeyDigest:". The spacing therefore depends on what StructureTagOutput
            // and TPM_DIGEST.ToString return. Only one NEW_LINE is added, at the very end.
            return "Tag: " + Common.StructureTagOutput(this._tag) +
                "MsaDigest: " + this._msaDigest.ToString() +
                "PubKeyDigest: " + this._pubKeyDigest.ToString() + Common.NEW_LINE;
        }

        #region getter_setter

        public ushort Tag
        {
            get { return this._tag; }
            set { this._tag = value; }
        }

        public TPM_DIGEST MsaDigest
        {
            get { return this._msaDigest; }
            set { this._msaDigest = value; }
        }

        public TPM_DIGEST PubKeyDigest
        {
            get { return this._pubKeyDigest; }
            set { this._pubKeyDigest = value; }
        }

        #endregion
    }
}
