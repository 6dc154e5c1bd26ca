/*
 * Declares the power transaction kinds as explicit uint enum values, nested in a serializable
 * class with sequential, one-byte packing and no fields of its own.
 */
using System;
using System.Runtime.InteropServices;

namespace TpmOrdinals.DataEnum
{
    /// <summary>
    /// TPM Remote Constant
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_REMOTING_CONSTANT
    {
        /// <summary>
        /// POWER_TRANSACTION_TYPE
        /// </summary>
        public enum _POWER_TRANSACTION_TYPE : uint
        {
            /// <summary>
            /// The values skip 1 and 2, so casting a raw 1 or 2 to this enum gives a value that has
            /// no name.
            /// </summary>
            RESTART = 0,
            STANDBY = 3,
            HIBERNATE = 4,
            SHUTDOWN = 5
        }
    }
}
