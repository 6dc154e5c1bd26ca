/*
 * Lists the owner delegation permission bits as a uint enum nested in a wrapper class of the same
 * name. The 31 members are distinct single bits covering bits 0 through 30, so bit 31 is unused.
 * ORing members builds a mask: OwnerClear | OwnerSetDisable gives 0x00010000 | 0x00002000 =
 * 0x00012000.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_OWNER_PERMISSION_SETTING
    {
        public enum _TPM_OWNER_PERMISSION_SETTING : uint
        {
            TPM_DELEGATE_SetOrdinalAuditStatus = 0x40000000,
            TPM_DELEGATE_DirWriteAuth = 0x20000000,
            TPM_DELEGATE_CMK_ApproveMA = 0x10000000,
            TPM_DELEGATE_NV_WriteValue = 0x08000000,
            TPM_DELEGATE_CMK_CreateTicket = 0x04000000,
            TPM_DELEGATE_NV_ReadValue = 0x02000000,
            TPM_DELEGATE_Delegate_LoadOwnerDelegation = 0x01000000,
            TPM_DELEGATE_DAA_Join = 0x00800000,
            TPM_DELEGATE_AuthorizeMigrationKey = 0x00400000,
            TPM_DELEGATE_CreateMaintenanceArchive = 0x00200000,
            TPM_DELEGATE_LoadMaintenanceArchive = 0x00100000,
            TPM_DELEGATE_KillMaintenanceFeature = 0x00080000,
            TPM_DELEGATE_OwnerReadInternalPub = 0x00040000,
            TPM_DELEGATE_ResetLockValue = 0x00020000,
            TPM_DELEGATE_OwnerClear = 0x00010000,
            TPM_DELEGATE_DisableOwnerClear = 0x00008000,
            TPM_DELEGATE_NV_DefineSpace = 0x00004000,
            TPM_DELEGATE_OwnerSetDisable = 0x00002000,
            TPM_DELEGATE_SetCapability = 0x00001000,
            /// <summary>
            /// MakeIdentity and ActivateIdentity are 0x800 and 0x400 here, but the key permission
            /// enum gives members of the same names 0x00020000 and 0x00010000, so a mask must be
            /// read against the enum it was built from.
            /// </summary>
            TPM_DELEGATE_MakeIdentity = 0x00000800,
            TPM_DELEGATE_ActivateIdentity = 0x00000400,
            TPM_DELEGATE_OwnerReadPubek = 0x00000200,
            TPM_DELEGATE_DisablePubekRead = 0x00000100,
            TPM_DELEGATE_SetRedirection = 0x00000080,
            TPM_DELEGATE_FieldUpgrade = 0x00000040,
            TPM_DELEGATE_Delegate_UpdateVerification = 0x00000020,
            TPM_DELEGATE_CreateCounter = 0x00000010,
            TPM_DELEGATE_ReleaseCounterOwner = 0x00000008,
            TPM_DELEGATE_Delegate_Manage = 0x00000004,
            TPM_DELEGATE_Delegate_CreateOwnerDelegation = 0x00000002,
            TPM_DELEGATE_DAA_Sign = 0x00000001
        }
    }
}
