/*
 * Names the five command localities, 0 to 4, and formats a byte as its locality name with the hex
 * value in parentheses.
 */
namespace TpmOrdinals.TBS.DataType
{
    using System;

    public class TBS_COMMAND_LOCALITY
    {
        public enum _TBS_COMMAND_LOCALITY : UInt32
        {
            TBS_COMMAND_LOCALITY_ZERO = 0x00000000,
            TBS_COMMAND_LOCALITY_ONE = 0x00000001,
            TBS_COMMAND_LOCALITY_TWO = 0x00000002,
            TBS_COMMAND_LOCALITY_THREE = 0x00000003,
            TBS_COMMAND_LOCALITY_FOUR = 0x00000004,
        }

        /// <summary>
        /// For example, 2 gives "TBS_COMMAND_LOCALITY_TWO (0x2)". A byte with no member, such as 7,
        /// casts without error and prints as "7 (0x7)". The "X" format adds no padding.
        /// </summary>
        public static string ReturnCodeOutput(Byte Value)
        {
            _TBS_COMMAND_LOCALITY locality = (_TBS_COMMAND_LOCALITY)Value;
            string rc = "(0x" + Value.ToString("X") + ")";

            return locality + " " + rc;
        }
    }
}
