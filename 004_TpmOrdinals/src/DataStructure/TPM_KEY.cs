/*
 * Extends the key structure inherited from TPM_KEY_GEN with a structure-version field marked Order
 * 0. Copying works through the copy constructor or Copy: each hands the inherited fields to the
 * base, then builds a new version object from the source's four components, so the copy does not
 * share its version with the source. PCR information is held in the base as packed bytes. The
 * PcrInfo property unpacks those bytes into a TPM_PCR_INFO on read and packs them back, with their
 * size, on write.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataType;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_KEY : TPM_KEY_GEN
    {
        [Order(Order = 0)]
        private TPM_STRUCT_VER _ver;

        public TPM_KEY()
        {
            _ver = new TPM_STRUCT_VER();
        }

        public TPM_KEY(TPM_KEY key)
            : base(key)
        {

            _ver = new TPM_STRUCT_VER(key.Ver.Major, key.Ver.Minor, key.Ver.RevMajor, key.Ver.RevMinor);
        }

        public TPM_KEY(TPM_KEY_USAGE._TPM_KEY_USAGE keyUsage)
            : base(keyUsage)
        {
            _ver = new TPM_STRUCT_VER();
        }

        public void Copy(TPM_KEY key)
        {
            base.Copy(key);

            _ver = new TPM_STRUCT_VER(key.Ver.Major, key.Ver.Minor, key.Ver.RevMajor, key.Ver.RevMinor);
        }

        public override string ToString()
        {
            string str;
            if (_pcrInfo == null)
                str = "NULL";
            else
            {
                TPM_PCR_INFO pcrI = new TPM_PCR_INFO();
                // Each call unpacks the stored bytes into a new object just for printing. A null
                // byte array prints as "NULL".
                Pack.ToObject(_pcrInfo, pcrI);
                str = pcrI.ToString();
            }
            return "TPM_KEY: " + Common.NEW_LINE +
                   "VER: " + _ver.ToString() +
                   "KEY USAGE: " + Common.KeyUsageOutput(KeyUsage) + Common.NEW_LINE +
                   "KEY FLAGS: " + Common.KeyFlagsOutput(KeyFlags) + Common.NEW_LINE +
                   "AUTH DATA USAGE: " + Common.AuthDataUsageOutput(AuthDataUsage) + Common.NEW_LINE +
                   "ALGORITHM PARMS: " + Common.NEW_LINE +
                   AlgorithmParms.ToString() + Common.NEW_LINE +
                   "PCR INFO SIZE: " + Common.ValueOutput(_pcrInfoSize) + Common.NEW_LINE +
                   "PCR INFO: " + str + Common.NEW_LINE +
                   "PUB KEY: " + Common.NEW_LINE +
                   PubKey.ToString() + Common.NEW_LINE +
                   "ENC DATA SIZE: " + Common.ValueOutput(EncDataSize) + Common.NEW_LINE +
                   "ENC DATA: " + HexEncoding.ToString(EncData) + Common.NEW_LINE;

        }
        public TPM_STRUCT_VER Ver
        {
            get { return _ver; }
            set { _ver = value; }
        }

        public TPM_PCR_INFO PcrInfo
        {
            get
            {
                // Each read returns a freshly unpacked object. Changes to it reach the key only
                // when it is assigned back through the setter.
                if (_pcrInfo == null || _pcrInfo.Length == 0)
                    return null;
                TPM_PCR_INFO pcrI = new TPM_PCR_INFO();
                Pack.ToObject(_pcrInfo, pcrI);
                return pcrI;

            }
            set
            {
                // Clearing keeps the bytes and the size field in step: null stores an empty array
                // and size zero, which the getter then reads back as null.
                if (value == null)
                {
                    _pcrInfo = new byte[0];
                    _pcrInfoSize = 0;
                    return;
                }
                _pcrInfo = Pack.ToBuffer(value);
                _pcrInfoSize = (uint)_pcrInfo.Length;
            }
        }
    }
}
