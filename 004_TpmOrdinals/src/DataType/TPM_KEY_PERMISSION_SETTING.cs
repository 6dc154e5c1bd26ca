/*
 * Lists the per-key delegation permission bits as a uint enum nested in a wrapper class of the
 * same name, so a member is reached as
 * TPM_KEY_PERMISSION_SETTING._TPM_KEY_PERMISSION_SETTING.TPM_KEY_DELEGATE_Sign. Each of the 29
 * members is a distinct single bit, and together they cover bits 0 through 28 with no gaps.
 * Several members can therefore be ORed into one mask: Seal | Unseal gives 0x2 | 0x4 = 0x6.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_KEY_PERMISSION_SETTING
    {
        /// <summary>
        /// No [Flags] attribute is applied, so ToString on a combined value prints the number
        /// rather than member names; cast to uint before masking.
        /// </summary>
        public enum _TPM_KEY_PERMISSION_SETTING : uint
        {
            TPM_KEY_DELEGATE_CMK_ConvertMigration = 0x10000000,
            TPM_KEY_DELEGATE_TickStampBlob = 0x08000000,
            TPM_KEY_DELEGATE_ChangeAuthAsymStart = 0x04000000,
            TPM_KEY_DELEGATE_ChangeAuthAsymFinish = 0x02000000,
            TPM_KEY_DELEGATE_CMK_CreateKey = 0x01000000,
            TPM_KEY_DELEGATE_MigrateKey = 0x00800000,
            TPM_KEY_DELEGATE_LoadKey2 = 0x00400000,
            TPM_KEY_DELEGATE_EstablishTransport = 0x00200000,
            TPM_KEY_DELEGATE_ReleaseTransportSigned = 0x00100000,
            TPM_KEY_DELEGATE_Quote2 = 0x00080000,
            TPM_KEY_DELEGATE_Sealx = 0x00040000,
            TPM_KEY_DELEGATE_MakeIdentity = 0x00020000,
            TPM_KEY_DELEGATE_ActivateIdentity = 0x00010000,
            TPM_KEY_DELEGATE_GetAuditDigestSigned = 0x00008000,
            TPM_KEY_DELEGATE_Sign = 0x00004000,
            TPM_KEY_DELEGATE_CertifyKey2 = 0x00002000,
            TPM_KEY_DELEGATE_CertifyKey = 0x00001000,
            TPM_KEY_DELEGATE_CreateWrapKey = 0x00000800,
            TPM_KEY_DELEGATE_CMK_CreateBlob = 0x00000400,
            TPM_KEY_DELEGATE_CreateMigrationBlob = 0x00000200,
            TPM_KEY_DELEGATE_ConvertMigrationBlob = 0x00000100,
            TPM_KEY_DELEGATE_Delegate_CreateKeyDelegation = 0x00000080,
            TPM_KEY_DELEGATE_ChangeAuth = 0x00000040,
            TPM_KEY_DELEGATE_GetPubKey = 0x00000020,
            TPM_KEY_DELEGATE_UnBind = 0x00000010,
            TPM_KEY_DELEGATE_Quote = 0x00000008,
            TPM_KEY_DELEGATE_Unseal = 0x00000004,
            TPM_KEY_DELEGATE_Seal = 0x00000002,
            TPM_KEY_DELEGATE_LoadKey = 0x00000001
        }
    }
}
