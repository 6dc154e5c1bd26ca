/*
 * Holds the saved state of a DAA session as one record: a tag, two digests, a context seed, a
 * scratch buffer and a stage byte. The default constructor fills the digest and seed with empty
 * objects, and each part can be read or replaced through its property. ToString joins every part
 * into one multi-line text.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
    public class TPM_DAA_CONTEXT
    {
        /// <summary>
        /// The tag is set by the field initializer rather than the constructor, so every instance
        /// starts with the DAA context tag.
        /// </summary>
        private UInt16 _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DAA_CONTEXT;
        
        private TPM_DIGEST _DAA_digestContext;
        private TPM_DIGEST _DAA_digest;
        private TPM_NONCE _DAA_contextSeed;

        /// <summary>
        /// The scratch array is of fixed size when packed.
        /// </summary>
        [Size(FixedSize = 256)]
        private Byte[] _DAA_scratch;

        private byte   _DAA_stage;

        #region Download
        public TPM_DAA_CONTEXT()
        {
            _DAA_digestContext = new TPM_DIGEST();
            _DAA_digest = new TPM_DIGEST();
            _DAA_contextSeed = new TPM_NONCE();
            // Scratch starts as null rather than a 256-byte array, so callers must assign it
            // before any code relies on its length.
            _DAA_scratch = null;
            // Stage 0 is the starting stage; nothing in this class advances it.
            _DAA_stage = 0;
        }
        #endregion
        public override string ToString()
        {
            // The tag is cast back to the enum so a known value prints by name. An unknown value
            // still prints, as its number.
            return "Tag: " + (TpmOrdinals.DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)_tag + Utils.Common.NEW_LINE +
                "DAA_DigestContext: " + _DAA_digestContext.ToString() + Utils.Common.NEW_LINE +
                "DAA_Digest: " + _DAA_digest.ToString() + Utils.Common.NEW_LINE +
                "DAA_ContextSeed: " + _DAA_contextSeed.ToString() + Utils.Common.NEW_LINE +
                "DAA_Scratch: " + HexEncoding.ToString(_DAA_scratch) + Utils.Common.NEW_LINE +
                "DAA_Stage: " + _DAA_stage;
        }

        /// <summary>
        /// The setter accepts any ushort, including values that are not the DAA context tag.
        /// </summary>
        public ushort Tag
        {
            get
            {
                return _tag;
            }
            set
            {
                _tag = value;
            }
        }

        public TPM_DIGEST DAA_digestContext
        {
            get 
            {
                return _DAA_digestContext;
            }
            set 
            {
                _DAA_digestContext = value;
            }
        }
        public TPM_DIGEST DAA_digest
        {
            get 
            {
                return _DAA_digest;
            }
            set 
            {
                _DAA_digest = value;
            }
        }

        public TPM_NONCE DAA_contextSeed
        {
            get 
            {
                return _DAA_contextSeed;
            }
            set 
            {
                _DAA_contextSeed = value;
            }
        }

        public Byte[] DAA_scratch
        {
            get 
            {
                return _DAA_scratch;
            }
            set 
            {
                _DAA_scratch = value;
            }
        }

        public Byte DAA_stage
        {
            get 
            {
                return _DAA_stage;
            }
            set 
            {
                _DAA_stage = value;
            }
        }
   }
}
