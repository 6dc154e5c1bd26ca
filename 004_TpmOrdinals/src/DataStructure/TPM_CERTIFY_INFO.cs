/*
 * Holds a certify-info record: a leading structure version plus the key-derived fields of its base
 * class. ToString prints the version, then the base fields, then the PCR info. The PCR info is
 * decoded from the stored raw bytes only when their recorded size is nonzero.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_CERTIFY_INFO : TPM_CERTIFY_INFO_GEN
    {
        [Order(Order = 0)]
        private TPM_STRUCT_VER _version;

        public TPM_CERTIFY_INFO():base() 
        {
            _version = new TPM_STRUCT_VER();
        }

        public TPM_CERTIFY_INFO(TPM_KEY_GEN key)
            : base(key)
        {
            
            _version = new TPM_STRUCT_VER();
        }

        public override string ToString()
        {
            string pcrinfo = string.Empty;
            // A zero PCRInfoSize means no PCR bytes are held, so the literal NULL is shown instead
            // of decoding.
            if (PCRInfoSize != 0)
            {
                TPM_PCR_INFO pcr_info_ = new TPM_PCR_INFO();
                Pack.ToObject(_PCRInfo, pcr_info_);
                pcrinfo = pcr_info_.ToString();
            }
            else
            {
                pcrinfo = "NULL";
            }
            return " Version: " + _version.ToString() + Common.NEW_LINE + base.ToString()  + " PCRInfo: " + pcrinfo
                + Common.NEW_LINE;
        }

        public TPM_STRUCT_VER Version
        {
            get { return _version; }
            set { _version = value; }
        }
    }
}
