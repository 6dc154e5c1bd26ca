using TpmOrdinals.Utils;

namespace TpmOrdinals.DataType
{
    /// <summary>
    /// These version-1.2 platform identifiers are stored as a 16-bit value. Note that the file name
    /// refers to the structure tag, but the file holds this type.
    /// </summary>
    public class TPM_PLATFORM_SPECIFIC
    {
        // This has been moved from TPM_CAP_VERSION_INFO and is defined as follows:
        
        //typedef enum tdTPM_PLATFORM_SPECIFIC
        // {
        //     TPM_PS_PC_11 = 0x0001
        //     TPM_PS_PC_12 = 0x0002,
        //     TPM_PS_PDA_12 = 0x0003,
        //     TPM_PS_Server_12 = 0x0004,
        //     TPM_PS_Mobile_12 = 0x0005
        // } TPM_PLATFORM_SPECIFIC;
        public enum _TPM_PLATFORM_SPECIFIC : ushort
        {
            TPM_PS_PC_11 = 0x0001,
            TPM_PS_PC_12 = 0x0002,
            TPM_PS_PDA_12 = 0x0003,
            TPM_PS_Server_12 = 0x0004,
            TPM_PS_Mobile_12 = 0x0005
        }
    }
}
