namespace TpmOrdinals.DataEnum
{
    using TpmOrdinals.Utils;

    /// <summary>
    /// The TPM_STATUS class is to invlude the valaues of TPM_STATUS for TPM_ERROR and the TpmErrorOutput method to
    /// parse the TPM_STATE value when handling failure code returned from the TPM.
    /// </summary>
    /// <seealso cref="TpmOrdinals.DataInternal.TPM_PERMANENT_FLAGS_INTR">TpmOrdinals.DataInternal.TPM_PERMANENT_FLAGS_INTR class</seealso>
    public class TPM_STATUS
    {
        /// <summary>
        /// The TPM_STATUS enumeration for the values of TPM_STATUS
        /// </summary>
        /// <seealso cref="TpmOrdinals.Ordinals.Response.TPM_ORD_RESP">TpmOrdinals.Ordinals.TPM_ORD_RESP class</seealso>
        public enum _TPM_STATUS : byte
        {
            /// <summary>
            /// (0x0001) NoValidSavedState
            /// </summary>
            NO_VALID_SAVED_STATE = 0x01,
            /// <summary>
            /// (0x0002) InternalError
            /// </summary>
            INTERNAL_ERROR = 0x02,
            /// <summary>
            /// (0x0003) AllocFailed
            /// </summary>
            ALLOC_FAILED = 0x03,
            /// <summary>
            /// (0x0004) FailedMemoryIntegrityTest
            /// </summary>
            FAILED_MEMORY_INTEGRITY_TEST = 0x04,
            /// <summary>
            /// (0x0005) FailedDigestEngineTest
            /// </summary>
            FAILED_DIGEST_ENGINE_TEST = 0x05,
            /// <summary>
            /// (0x0006) FailedPlainCipherCompare
            /// </summary>
            FAILED_PLAIN_CIPHER_COMPARE = 0x06,
            /// <summary>
            /// (0x0007) InvalidInitialization
            /// </summary>
            INVALID_INITIALIZATION = 0x07,
            /// <summary>
            /// (0x0008) WearoutFail
            /// </summary>
            WEAROUT_FAIL = 0x08,
        }
        /// <summary>
        /// (0x05) TPM_ERROR
        /// </summary>
        public const byte TPM_ERROR = 0x05;
        /// <summary>
        /// This method is to return the TPM_STATE error type in string format.
        /// </summary>
        /// <param name="Value">The TPM_STATE to be parsed</param>
        /// <returns>The value of TPM_STATE in string format</returns>
        public static string TpmErrorOutput(byte Value)
        {
            // Casting a byte outside 0x01 to 0x08 still succeeds; the enum then prints as a
            // decimal number instead of a name.
            _TPM_STATUS enumtype = (_TPM_STATUS)Value;
            // "X" gives hex with no leading zero padding, so 0x03 yields "ALLOC_FAILED (0x3)".
            string HexType = Value.ToString("X");
            return enumtype + " (0x" + HexType + ")";
        }
    }
}
