namespace TpmOrdinals.DataType
{
    /// <summary>
    /// TPM_CMK_DELEGATE consists of the following flags:
    /// TPM_CMK_DELEGATE_SIGNING
    /// TPM_CMK_DELEGATE_STORAGE
    /// TPM_CMK_DELEGATE_BIND
    /// TPM_CMK_DELEGATE_LEGACY
    /// TPM_CMK_DELEGATE_MIGRATE
    /// A value of all flags = 0 is valid. There are no bits defined outside of TPM_CMK_DELEGATE.
    /// </summary>
    public class TPM_CMK_DELEGATE
    {
        /// <summary>
        /// Each flag is a single high bit of a 32-bit value and the flags may be combined. A value
        /// of zero, with no flags set, is also valid.
        /// </summary>
        public enum _TPM_CMK_DELEGATE : uint
        {
            TPM_CMK_DELEGATE_SIGNING = 0x80000000,
            TPM_CMK_DELEGATE_STORAGE = 0x40000000,
            TPM_CMK_DELEGATE_BIND = 0x20000000,
            TPM_CMK_DELEGATE_LEGACY = 0x10000000,
            TPM_CMK_DELEGATE_MIGRATE = 0x08000000
        }
    }
}
