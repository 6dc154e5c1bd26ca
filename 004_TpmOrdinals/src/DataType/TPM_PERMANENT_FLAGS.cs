namespace TpmOrdinals.DataType
{
    /// <summary>
    /// TPM_PERMANENT_FLAGS and TPM_PERMANENT_FLAG items
    /// </summary>
    public class TPM_PERMANENT_FLAGS
    {
        /// <summary>
        /// The member values are flag indices used to select one permanent flag, not bit masks, so
        /// they cannot be combined with bitwise OR.
        /// </summary>
        public enum _TPM_PERMANENT_FLAGS : uint
        {
            TPM_PF_DISABLE = 1,

            TPM_PF_OWNERSHIP = 2,

            TPM_PF_DEACTIVATED = 3,

            /// <summary>
            /// If FALSE then the TPM_ReadPubEK() command is enabled, if TRUE TPM_ReadPubEK() returns TPM_DISABLED_CMD.
            /// </summary>
            TPM_PF_READPUBEK = 4,

            /// <summary>
            /// If FALSE then, TPM_OwnerClear() is enabled, if TRUE, TPM_OwnerClear() returns TPM_DISABLED_CMD.
            /// </summary>
            TPM_PF_DISABLEOWNERCLEAR = 5,

            /// <summary>
            /// If FALSE then TPM_CreateMaintenanceArchive() is disabled, returning TPM_DISABLED_CMD. If TRUE then TPM_CreateMaintenanceArchive() generates the archive.
            /// </summary>
            TPM_PF_ALLOWMAINTENANCE = 6,

            /// <summary>
            /// Values run without gaps from 1 to 20, so a new flag added at the end takes the next
            /// number.
            /// </summary>
            TPM_PF_PHYSICALPRESENCELIFETIMELOCK = 7,

            TPM_PF_PHYSICALPRESENCEHWENABLE = 8,

            /// <summary>
            /// If CMDENABLE is TRUE, then the TPM command TPM_PhysicalPresence may be executed. If FALSE, then TPM_PhysicalPresence returns TPM_DISABLED_CMD, and the command has no effect.
            /// </summary>
            TPM_PF_PHYSICALPRESENCECMDENABLE = 9,

            TPM_PF_CEKPUSED = 10,

            TPM_PF_TPMPOST = 11,

            TPM_PF_TPMPOSTLOCK = 12,

            /// <summary>
            /// When TRUE all non-FIPS approved algorithms are disabled, preventing them from running "under the TPM".
            /// </summary>
            TPM_PF_FIPS = 13,

            TPM_PF_OPERATOR = 14,

            TPM_PF_ENABLEREVOKEEK = 15,

            TPM_PF_NV_LOCKED = 16,

            TPM_PF_READSRKPUB = 17,

            TPM_PF_TPMESTABLISHED = 18,

            TPM_PF_MAINTENANCEDONE = 19,

            TPM_PF_DISABLEFULLDALOGICINFO = 20,
        }
    }
}
