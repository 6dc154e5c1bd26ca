namespace TpmOrdinals.DataEnum
{
    /// <summary>
    /// TPM FAMILY OPERATION
    /// </summary>
    public class TPM_FAMILY_OPERATION
    {
        /// <summary>
        /// Family table operations.
        /// </summary>
        public enum _TPM_FAMILY_OPERATION : uint
        {
            /// <summary>
            /// Create Family
            /// </summary>
            TPM_FAMILY_CREATE = 1,
            /// <summary>
            /// Eanble Family
            /// </summary>
            TPM_FAMILY_ENABLE = 2,
            /// <summary>
            /// Admin Family
            /// </summary>
            TPM_FAMILY_ADMIN = 3,
            /// <summary>
            /// Invalidate Family
            /// </summary>
            TPM_FAMILY_INVALIDATE = 4
        }
    }
}
