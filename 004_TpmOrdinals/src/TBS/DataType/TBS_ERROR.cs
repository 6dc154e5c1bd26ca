using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.TBS.DataType
{   
    public class TBS_ERROR
    {
        #region Input and Output Types
        #region Ordinals

        public static string ReturnCodeOutput(uint Value)
        {
            // An unknown code casts cleanly and prints as its number, so the output is never
            // empty.
            TBS_ERROR._TBS_ERROR enumValue = (TBS_ERROR._TBS_ERROR)Value;
            String hexValue = Value.ToString("X");
            return enumValue + " (0x" + hexValue + ")" ;
        }

        /// <summary>
        /// Codes are in the 0x80284xxx range, and the members are listed out of numeric order.
        /// </summary>
        public enum _TBS_ERROR : uint
        {
            TBS_SUCCESS = 0x00000000,
            TBS_E_BAD_PARAMETER = 0x80284002,		// bad parameter
            TBS_E_INVALID_CONTEXT = 0x80284004,		// TBS_HCONTEXT is not a valid context handle
            TBS_E_INVALID_OUTPUT_POINTER = 0x80284003,		// A specified output pointer is bad
            TBS_E_INTERNAL_ERROR = 0x80284001,		// An internal software error
            TBS_E_INVALID_CONTEXT_PARAM = 0x80284007,		// One or more context paramters are invalid
            TBS_E_SERVICE_DISABLED = 0x80284010,		// The TBS service has been disabled.
            TBS_E_SERVICE_NOT_RUNNING = 0x80284008,		// The TBS service is not running and could not be started.
            TBS_E_SERVICE_START_PENDING = 0x8028400B,		// The TBS service has been started but is not yet running.
            TBS_E_TOO_MANY_TBS_CONTEXTS = 0x80284009,		// A new context could not be created because there are too many open contexts.
            TBS_E_TPM_NOT_FOUND = 0x8028400F,		// A compatible Trusted Platform Module (TPM) security device is required for one of the operations request but is not available.
        }
        #endregion
        #endregion
    }      
}
