/*
 * Names the TBS command priority values and turns a raw priority into readable text made of its
 * name and its hex value.
 */
using System;

namespace TpmOrdinals.TBS.DataType
{
    /// <summary>
    /// Priority of the Command.
    /// </summary>
    /// typedef enum {
    /// TBS_COMMAND_PRIORITY_LOW = 100,TBS_COMMAND_PRIORITY_NORMAL = 200,                 
    /// TBS_COMMAND_PRIORITY_SYSTEM = 400,TBS_COMMAND_PRIORITY_HIGH = 300,
    /// TBS_COMMAND_PRIORITY_MAX = 0x80000000        
    /// } TBS_COMMAND_PRIORITY;
    /// 
    public class TBS_COMMAND_PRIORITY
    {
        /// <summary>
        /// Each member has an explicit value, so declaration order does not matter: HIGH (300)
        /// ranks between NORMAL and SYSTEM even though it is listed after SYSTEM.
        /// </summary>
        public enum _TBS_COMMAND_PRIORITY: uint
        {
            TBS_COMMAND_PRIORITY_LOW = 100,
            TBS_COMMAND_PRIORITY_NORMAL = 200,                 
            TBS_COMMAND_PRIORITY_SYSTEM = 400,
            TBS_COMMAND_PRIORITY_HIGH = 300,
            TBS_COMMAND_PRIORITY_MAX = 0x80000000        
        }
        /// <summary>
        /// Casting any uint to the enum succeeds. For example, 200 gives
        /// "TBS_COMMAND_PRIORITY_NORMAL (0xC8)", while an undefined value such as 250 prints as its
        /// decimal number, giving "250 (0xFA)".
        /// </summary>
        public static String ReturnCodeOutput(uint Value)
        {
            _TBS_COMMAND_PRIORITY name = (_TBS_COMMAND_PRIORITY)Value;
            string hexValue = Value.ToString("X");

            return name + " (0x" + hexValue + ")";
        }
    }
}
