using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_IDENTITY_CONTENTS
    {
        private TPM_STRUCT_VER _ver;
        private uint _ordinal;
        private TPM_DIGEST _labelPrivCADigest;
        private TPM_PUBKEY _identityPubKey;

        /// <summary>
        /// Each call creates its own TPM_DIGEST and TPM_PUBKEY, so two default objects share no
        /// sub-objects.
        /// </summary>
        public TPM_IDENTITY_CONTENTS()
            : this(new TPM_DIGEST(), new TPM_PUBKEY())
        {
        }

        public TPM_IDENTITY_CONTENTS(TPM_DIGEST caDigest, TPM_PUBKEY identPubKey)
            : this(new TPM_STRUCT_VER(1, 1, 0, 0),
              (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MakeIdentity,
              caDigest, identPubKey)
        {
        }

        public TPM_IDENTITY_CONTENTS(TPM_STRUCT_VER ver, uint ordinal, TPM_DIGEST caDigest, TPM_PUBKEY identPubKey)
        {
            _ver = ver;
            _ordinal = ordinal;
            _labelPrivCADigest = caDigest;
            _identityPubKey = identPubKey;
        }

        public override string ToString()
        {
            // Casting _ordinal to the enum prints the member's name. A value with no matching
            // member prints as its plain number.
            return "Ver: "
                + _ver.ToString()
                + " Ordinal: "
                + (TPM_ORD_CMD._TPM_ORD_CMD)_ordinal
                + " labelPrivCADigest: "
                + _labelPrivCADigest.ToString()
                + Common.NEW_LINE
                + " IdentityPubKey: " + _identityPubKey.ToString();
        }

        public TPM_STRUCT_VER Ver
        {
            get { return _ver; }
            set { _ver = value; }
        }

        public UInt32 Ordinal
        {
            get { return _ordinal; }
            set { _ordinal = value; }
        }

        public TPM_DIGEST LabelPrivCADigest
        {
            get { return _labelPrivCADigest; }
            set { _labelPrivCADigest = value; }
        }

        public TPM_PUBKEY IdentityPubKey
        {
            get { return _identityPubKey; }
            set { _identityPubKey = value; }
        }
    }
}
