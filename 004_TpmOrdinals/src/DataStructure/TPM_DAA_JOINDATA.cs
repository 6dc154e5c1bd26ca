using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{

    /// <summary>
    /// TPM_DAA_JOINDATA structure
    ///  typedef struct tdTPM_DAA_JOINDATA{
    ///      BYTE DAA_join_u0[128];
    ///      BYTE DAA_join_u1[138];
    ///      TPM_DIGEST DAA_digest_n0;
    ///  } TPM_DAA_JOINDATA;  
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DAA_JOINDATA
    {
        /// <summary>
        /// is the DAA join session data that the DAA issuer will use to calculate the join response
        /// </summary>
        [Size(FixedSize = 128)]
        private byte[] _DAA_join_u0;

        /// <summary>
        /// is the DAA join session data that TPM will use to calculate the new credential value r3 and w
        /// </summary>
        [Size(FixedSize = 138)]
        private byte[] _DAA_join_u1;

        /// <summary>
        /// is the SHA-1 of the TPM DAA issuer public key associated wiht this request NOTE: this is a well-known value
        /// </summary>
        private TPM_DIGEST _DAA_digest_n0;

        /// <summary>
        /// The fixed sizes set here match the Size attributes on the fields, so a default instance
        /// packs to exactly 128 plus 138 bytes followed by the digest.
        /// </summary>
        public TPM_DAA_JOINDATA()
        {
            _DAA_join_u0 = new byte[128];
            _DAA_join_u1 = new byte[138];
            _DAA_digest_n0 = new TPM_DIGEST();
        }

        /// <summary>
        /// Each array is rendered as hex and the digest by its own ToString, one field per line.
        /// </summary>
        public override String ToString()
        {
            return "DAA_join_u0: " + HexEncoding.ToString(_DAA_join_u0)
                + Common.NEW_LINE + "DAA_join_u1: " + HexEncoding.ToString(_DAA_join_u1)
                + Common.NEW_LINE + "DAA_Digest_n0: " + _DAA_digest_n0.ToString();
        }

        /// <summary>
        /// The setter does not check length, so assigning an array other than 128 bytes makes it
        /// differ from the FixedSize declared on the field.
        /// </summary>
        public byte[] DAA_join_u0
        {
            get
            {
                return _DAA_join_u0;
            }
            set
            {
                _DAA_join_u0 = value;
            }
        }

        /// <summary>
        /// As with DAA_join_u0, any array length is accepted here even though the field is declared
        /// as 138 bytes.
        /// </summary>
        public byte[] DAA_join_u1
        {
            get
            {
                return _DAA_join_u1;
            }
            set
            {
                _DAA_join_u1 = value;
            }
        }

        public TPM_DIGEST DAA_digest_n0
        {
            get
            {
                return _DAA_digest_n0;
            }
            set
            {
                _DAA_digest_n0 = value;
            }
        }
    }
}
