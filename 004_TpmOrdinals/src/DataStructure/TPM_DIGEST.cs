/*
 * Wraps a fixed-size digest byte array with three constructors: a zero-filled default, one that
 * wraps a given array and one that deep-copies another digest. ToString renders the bytes as hex.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable, System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
    public class TPM_DIGEST
    {
        [Size(FixedSize = DataEnum.TPM_CONSTANT.DIGEST_SIZE)]
        private byte[] _digest;           // Sha1 is defined to be 20 bytes

        public TPM_DIGEST()
        {
            this._digest = new byte[DataEnum.TPM_CONSTANT.DIGEST_SIZE];
        }

        /// <summary>
        /// Keeps the given array itself, with no length check against DIGEST_SIZE.
        /// </summary>
        public TPM_DIGEST(byte[] digest)
        {
            this._digest = digest;
        }

        public TPM_DIGEST(TPM_DIGEST other)
        {
            // A null source leaves _digest at its default of null.
            if (other == null)
            {
                return;
            }
            if (other._digest == null)
            {
                this._digest = null;
                return;
            }

            // Allocates a fresh array so the copy and the source never share bytes.
            this._digest = new byte[other._digest.Length];
            Array.Copy(other._digest, this._digest, other._digest.Length);
        }

        public override String ToString()
        {
            return HexEncoding.ToString(this._digest);
        }

        public byte[] Digest
        {
            get { return _digest; }
            set { _digest = value; }
        }
    }
}
