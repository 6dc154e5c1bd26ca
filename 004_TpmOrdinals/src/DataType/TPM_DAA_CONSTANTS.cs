using TpmOrdinals.DataEnum;

namespace TpmOrdinals.DataType
{
    /// <summary>
    /// The TPM_DAA_CONSTANT values
    /// </summary>
    public class TPM_DAA_CONSTANTS
    {
        /// <summary>
        /// An instance holds no state, and the values are reached through the constants and enums.
        /// </summary>
        public TPM_DAA_CONSTANTS()
        { }

        /// <summary>
        /// The final stage of Join.
        /// </summary>
        public const int JOIN_LAST_STAGE = 24;

        /// <summary>
        /// The final stage of Sign.
        /// </summary>
        public const int SIGN_LAST_STAGE = 15;

        /// <summary>
        /// The DAA lengths
        /// </summary>
        public enum _DAA_LENGTHS : int
        {
            /// <summary>
            /// These are the lengths named by the DAA parameters; several of them share a value
            /// with other members of the enum.
            /// </summary>
            n = 2048,
            f = 104,
            e = 368,
            eTag = 120,
            v = 2536,
            phi = 80,
            H = 160,
            s = 1024,
            capitalGamma = 1632,
            rho = 208,
            mgf1_gamma = 214,
            mgf1_ar = 25
        }

        /// <summary>
        /// The DAA POWER
        /// </summary>
        public enum _DAA_POWER : int
        {
            DAA_power0 = 104,
            DAA_power1 = 1024
        }

        /// <summary>
        /// The DAA SIZE
        /// </summary>
        public enum _DAA_SIZE : int
        {
            /// <summary>
            /// Several names have the same value, for example r0 and r1 are both 43, so converting
            /// a value back to a name is ambiguous.
            /// </summary>
            DAA_SIZE_r0 = 43,
            DAA_SIZE_r1 = 43,
            DAA_SIZE_r2 = 128,
            DAA_SIZE_r3 = 168,
            DAA_SIZE_r4 = 219,
            DAA_SIZE_NT = 20,
            DAA_SIZE_v0 = 128,
            DAA_SIZE_v1 = 192,
            DAA_SIZE_NE = 256,
            DAA_SIZE_w = 256,
            DAA_SIZE_issuerModulus = 256
        }
    }
}
