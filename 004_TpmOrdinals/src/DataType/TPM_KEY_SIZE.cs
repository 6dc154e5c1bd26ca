namespace TpmOrdinals.DataType
{
    /// <summary>
    /// TPM_KEY_SIZE
    /// This type is used to indicate the strength of the key in bits.
    /// </summary>
    public class TPM_KEY_SIZE
    {
        public TPM_KEY_SIZE(){}
        /// <summary>
        /// _TPM_KEY_SIZE - TPM_KEY_SIZE
        /// </summary>
        public enum _TPM_KEY_SIZE : uint
        {
            /// <summary>
            /// 256 bit key
            /// </summary>
            SIZE256  = (uint)0x100,
            /// <summary>
            /// 512 bit key
            /// </summary>
            SIZE512  = (uint)0x200,
            /// <summary>
            /// 768 bit key
            /// </summary>
            SIZE768  = (uint)0x300,
            /// <summary>
            /// 1024 bit key
            /// </summary>
            SIZE1024 = (uint)0x400,
            /// <summary>
            /// 1280 bit key
            /// </summary>
            SIZE1028 = (uint)0x500,
            /// <summary>
            /// 1536 bit key
            /// </summary>
            SIZE1536 = (uint)0x600,
            /// <summary>
            /// 1792 bit key
            /// </summary>
            SIZE1792 = (uint)0x700,
            /// <summary>
            /// 2048 bit key
            /// </summary>
            SIZE2048 = (uint)0x800
        }

        /// <summary>
        /// _TPM_SUPPORTED_KEY_SIZE - TPM_SUPPORTED_KEY_SIZE
        /// </summary>
        public enum _TPM_SUPPORTED_KEY_SIZE : uint
        {
            /// <summary>
            /// 512 bit key
            /// </summary>
            SIZE512  = (uint)0x200,
            /// <summary>
            /// 1024 bit key
            /// </summary>
            SIZE1024 = (uint)0x400,
            /// <summary>
            /// 2048 bit key
            /// </summary>
            SIZE2048 = (uint)0x800
        }
    }
}
