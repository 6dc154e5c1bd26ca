namespace TpmOrdinals.DataType
{
    /// <summary>
    /// The TPM_ENTITY_TYPE class defines the constances and the enumerate values of TPM_ENTITY_TYPE.
    /// </summary>
    public class TPM_ENTITY_TYPE
    {
        /// <summary>
        /// The TPM_ADIP_ENCRYPTION_SCHEME enumeration for the data of TPM_ADIP_ENCRYPTION_SCHEME
        /// </summary>
        public enum _TPM_ADIP_ENCRYPTION_SCHEME : ushort
        {
            /// <summary>
            /// (0x0000) TPM_ET_XOR
            /// </summary>
            TPM_ET_XOR = 0x0000,
            /// <summary>
            /// (0x0600) TPM_ET_AES128_CTR
            /// </summary>
            TPM_ET_AES128_CTR = 0x0600
        }

        /// <summary>
        /// The _TPM_ENTITY_TYPE enumeration for the data of TPM_ENTITY_TYPE
        /// </summary>
        public enum _TPM_ENTITY_TYPE : ushort
        {
            /// <summary>
            /// (0x0001) TPM_ET_KEYHANDLE
            /// </summary>
            TPM_ET_KEYHANDLE = 0x0001,
            /// <summary>
            /// (0x0002) TPM_ET_OWNER
            /// </summary>
            TPM_ET_OWNER = 0x0002,
            /// <summary>
            /// (0x0003) TPM_ET_DATA
            /// </summary>
            TPM_ET_DATA = 0x0003,
            /// <summary>
            /// (0x0004) TPM_ET_SRK
            /// </summary>
            TPM_ET_SRK = 0x0004,
            /// <summary>
            /// (0x0005) TPM_ET_KEY
            /// </summary>
            TPM_ET_KEY = 0x0005,
            /// <summary>
            /// (0x0006) TPM_ET_REVOKE
            /// </summary>
            TPM_ET_REVOKE = 0x0006,
            /// <summary>
            /// (0x0007) TPM_ET_DEL_OWNER_BLOB
            /// </summary>
            TPM_ET_DEL_OWNER_BLOB = 0x0007,
            /// <summary>
            /// (0x0008) TPM_ET_DEL_ROW
            /// </summary>
            TPM_ET_DEL_ROW = 0x0008,
            /// <summary>
            /// (0x0009) TPM_ET_DEL_KEY_BLOB
            /// </summary>
            TPM_ET_DEL_KEY_BLOB = 0x0009,
            /// <summary>
            /// (0x000a) TPM_ET_COUNTER
            /// </summary>
            TPM_ET_COUNTER = 0x000a,
            /// <summary>
            /// (0x000b) TPM_ET_NV
            /// </summary>
            TPM_ET_NV = 0x000b,
            /// <summary>
            /// (0x000c) TPM_ET_OPERATOR
            /// </summary>
            TPM_ET_OPERATOR = 0x000c,
            /// <summary>
            /// (0x0040) TPM_ET_RESERVED_HANDLE
            /// </summary>
            TPM_ET_RESERVED_HANDLE = 0x0040
        }
        /// <summary>
        /// (0xff00) TPM_ADIP_ENCRYPTION_MASK
        /// </summary>
        public const ushort TPM_ADIP_ENCRYPTION_MASK = 0xff00;
        /// <summary>
        /// (0x00ff) TPM_ENTITY_TYPE_MASK
        /// </summary>
        public const ushort TPM_ENTITY_TYPE_MASK = 0x00ff;
    }
}
