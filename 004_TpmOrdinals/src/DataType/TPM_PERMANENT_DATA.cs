/*
 * A uint enum that numbers permanent-data items in sequence from 0x01 to 0x19 with no gaps. The
 * outer class only scopes the nested enum.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_PERMANENT_DATA
    {
        public enum _TPM_PERMANENT_DATA : uint
        {
            /// <summary>
            /// Numbering starts at 1, so a zero value, the default for an unset uint, matches no
            /// member.
            /// </summary>
            TPM_PD_REVMAJOR = 0x01,
            TPM_PD_REVMINOR = 0x02,
            TPM_PD_TPMPROOF = 0x03,
            TPM_PD_OWNERAUTH = 0x04,
            TPM_PD_OPERATORAUTH = 0x05,
            TPM_PD_MANUMAINTPUB = 0x06,
            TPM_PD_ENDORSEMENTKEY = 0x07,
            TPM_PD_SRK = 0x08,
            TPM_PD_DELEGATEKEY = 0x09,
            TPM_PD_CONTEXTKEY = 0x0a,
            TPM_PD_AUDITMONOTONICCOUNTER = 0x0b,
            TPM_PD_MONOTONICCOUNTER = 0x0c,
            TPM_PD_PCRATTRIB = 0x0d,
            TPM_PD_ORDINALAUDITSTATUS = 0x0e,
            TPM_PD_AUTHDIR = 0x0f,
            TPM_PD_RNGSTATE = 0x10,
            TPM_PD_FAMILYTABLE = 0x11,
            TPM_DELEGATETABLE = 0x12,
            TPM_PD_EKRESET = 0x13,
            TPM_PD_MAXNVBUFSIZE = 0x14,
            TPM_PD_LASTFAMILYID = 0x15,
            TPM_PD_NOOWNERNVWRITE = 0x16,
            TPM_PD_RESTRICTDELEGATE = 0x17,
            TPM_PD_TPMDAASEED = 0x18,
            TPM_PD_DAAPROOF = 0x19,            
        }
    }
}
