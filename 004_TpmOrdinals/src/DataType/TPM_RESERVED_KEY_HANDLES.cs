/*
 * Lists the reserved key handles as a 32-bit enum, numbered in sequence from 0x40000000 for
 * TPM_KH_SRK to 0x40000006 for TPM_KH_EK.
 */
using System;

namespace TpmOrdinals.DataType
{
    public class TPM_RESERVED_KEY_HANDLES
    {
        public enum _TPM_RESERVED_KEY_HANDLES : UInt32
        {
            TPM_KH_SRK = 0x40000000,
            TPM_KH_OWNER = 0x40000001,
            TPM_KH_REVOKE = 0x40000002,
            TPM_KH_TRANSPORT = 0x40000003,
            TPM_KH_OPERATOR = 0x40000004,
            TPM_KH_ADMIN = 0x40000005,
            TPM_KH_EK = 0x40000006
        }
    }
}
