/*
 * Nests three uint-backed enums in one class: driver status codes and device status codes, each
 * with its OK member at zero, and a two-member enum that names those two kinds of status.
 */
namespace TpmOrdinals.DataEnum
{
    public class TDDL_CONSTANT
    {
        public enum DRIVER_STATUS : uint
        {
            TDDL_DRIVER_OK = 0x00,
            TDDL_DRIVER_FAILED = 0x01,
            TDDL_DRIVER_NOT_OPENED = 0x02
        }

        public enum DEVICE_STATUS : uint
        {
            TDDL_DEVICE_OK = 0x00,
            TDDL_DEVICE_UNRECOVERABLE = 0x01,
            TDDL_DEVICE_RECOVERABLE = 0x02,
            TDDL_DEVICE_NOT_FOUND = 0x03
        }

        public enum STATUS_TYPE : uint
        {
            TDDL_DRIVER_STATUS = 0x00,
            TDDL_DEVICE_STATUS = 0x01
        }
    }
}
