/*
 * Models the TPM_KEY12 structure by putting a structure tag and a two-byte fill in front of the
 * key fields inherited from TPM_KEY_GEN. The Order attributes number these two 0 and 1 and the
 * inherited fields 2 through 10, which gives the full serialized sequence. Constructors and Copy
 * let the base class set or copy the shared fields first, then set the tag and fill. The PCR
 * information lives in the base class as a packed byte buffer. The PcrInfo property and ToString
 * convert it to and from a TPM_PCR_INFO_LONG object on demand.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// TPM_KEY12  
    /// typedef struct tdTPM_KEY12{
    ///     TPM_STRUCTURE_TAG tag;
    ///     UINT16 fill;
    ///     TPM_KEY_USAGE keyUsage;
    ///     TPM_KEY_FLAGS keyFlags;
    ///     TPM_AUTH_DATA_USAGE authDataUsage;
    ///     TPM_KEY_PARMS algorithmParms;
    ///     UINT32 PCRInfoSize;
    ///  [size_is(PCRInfoSize)] BYTE* PCRInfo;
    ///     TPM_STORE_PUBKEY pubKey;
    ///     UINT32 encDataSize;
    ///  [size_is(encDataSize)] BYTE* encData;
    ///  } TPM_KEY12;
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_KEY12 : TPM_KEY_GEN
    {
        /// <summary>
        /// TPM_STRUCTURE_TAG is 0x0028 / TPM_TAG_KEY12
        /// </summary>
        [Order(Order = 0)]
        private UInt16 _tag;

        /// <summary>
        /// UINT16 Just used for padding and has no meaning
        /// </summary>
        [Order(Order = 1)]
        private UInt16 _fill;

        public TPM_KEY12()
        {
            _tag = (UInt16)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_KEY12;
            _fill = 0;
        }

        /// <summary>
        /// The base copy constructor builds new algorithm-parameter and public-key objects and
        /// clones the encrypted data, but it assigns the same PCR buffer array, so both keys share
        /// that array until one of them replaces it.
        /// </summary>
        public TPM_KEY12(TPM_KEY12 key) : base(key)
        {
            _tag = key.Tag;
            _fill = key.Fill;
        }

        /// <summary>
        /// The base constructor chooses flags, auth usage and schemes from the usage; for example
        /// TPM_KEY_IDENTITY gives flags 0, an RSASSA PKCS1 v1.5 SHA1 signature scheme and no
        /// encryption scheme.
        /// </summary>
        public TPM_KEY12(TPM_KEY_USAGE._TPM_KEY_USAGE keyUsage) : base(keyUsage)
        {
            _tag = (UInt16)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_KEY12;
            _fill = 0;
        }

        /// <summary>
        /// Unlike the copy constructor, this writes into the existing algorithm-parameter and
        /// public-key objects instead of replacing them, and it clones both byte buffers.
        /// </summary>
        public void Copy(TPM_KEY12 key)
        {
            base.Copy(key);
            _tag = key.Tag;
            _fill = key.Fill;
        }

        public override String ToString()
        {
            string pcrText;
            // Only null counts as absent here; the empty buffer left by setting PcrInfo to null
            // goes to the unpack branch.
            if (_pcrInfo == null)
            {
                pcrText = "NULL";
            }
            else
            {
                TPM_PCR_INFO_LONG pcrInfoLong = new TPM_PCR_INFO_LONG();
                Pack.ToObject(_pcrInfo, pcrInfoLong);
                pcrText = pcrInfoLong.ToString();
            }
            // TPM_KEY_GEN bases Equals and GetHashCode on ToString, so every field printed here
            // takes part in key equality, and a field left out of this text would be ignored by
            // it.
            return "TPM_KEY12:" + Common.NEW_LINE
                 + "TAG: " + Common.StructureTagOutput(_tag) + Common.NEW_LINE
                 + "FILL: " + Common.ValueOutput(_fill) + Common.NEW_LINE
                 + "KEY USAGE: " + Common.KeyUsageOutput(KeyUsage) + Common.NEW_LINE
                 + "KEY FLAGS: " + Common.KeyFlagsOutput(KeyFlags) + Common.NEW_LINE
                 + "AUTH DATA USAGE: " + Common.AuthDataUsageOutput(AuthDataUsage) + Common.NEW_LINE
                 + "ALGORITHM PARMS: " + Common.NEW_LINE + AlgorithmParms.ToString() + Common.NEW_LINE
                 + "PCR INFO SIZE: " + Common.ValueOutput(_pcrInfoSize) + Common.NEW_LINE
                 + "PCR INFO: " + pcrText + Common.NEW_LINE
                 + "PUB KEY: " + Common.NEW_LINE + PubKey.ToString() + Common.NEW_LINE
                 + "ENC DATA SIZE: " + Common.ValueOutput(EncDataSize) + Common.NEW_LINE
                 + "ENC DATA: " + HexEncoding.ToString(EncData) + Common.NEW_LINE;
        }

        public UInt16 Tag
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

        public UInt16 Fill
        {
            get
            {
                return _fill;
            }
            set
            {
                _fill = value;
            }
        }

        public TPM_PCR_INFO_LONG PcrInfo
        {
            get
            {
                // Each read unpacks a new object from the buffer, so changes made to the returned
                // object are kept only if it is assigned back through the setter.
                if (_pcrInfo == null || _pcrInfo.Length == 0)
                {
                    return null;
                }
                TPM_PCR_INFO_LONG pcrInfo = new TPM_PCR_INFO_LONG();
                Pack.ToObject(_pcrInfo, pcrInfo);
                return pcrInfo;
            }
            set
            {
                if(value == null)
                {
                    _pcrInfo = new byte[0];
                    _pcrInfoSize = 0;
                    return;
                }
                // Packing first and then taking the length keeps _pcrInfoSize equal to the buffer
                // length; a packed result of 40 bytes, for example, sets the size to 40.
                _pcrInfo = Pack.ToBuffer(value);
                _pcrInfoSize = (uint)_pcrInfo.Length;
            }
        }
    }
}
