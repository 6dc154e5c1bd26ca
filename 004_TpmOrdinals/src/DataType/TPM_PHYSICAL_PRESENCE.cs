/*
 * Lists the physical presence flags as distinct single-bit ushort values, from 0x0004 to 0x0200,
 * so several can be OR-ed into one 16-bit field and tested by mask.
 */
namespace TpmOrdinals.DataType
{
   public class TPM_PHYSICAL_PRESENCE
   {
      public enum _TPM_PHYSICAL_PRESENCE : ushort
      {
         TPM_PHYSICAL_PRESENCE_HW_DISABLE = (ushort)0x0200,
	      TPM_PHYSICAL_PRESENCE_CMD_DISABLE = (ushort)0x0100,
	      TPM_PHYSICAL_PRESENCE_LIFETIME_LOCK = (ushort)0x0080,
	      TPM_PHYSICAL_PRESENCE_HW_ENABLE = (ushort)0x0040,
	      TPM_PHYSICAL_PRESENCE_CMD_ENABLE = (ushort)0x0020,

	      TPM_PHYSICAL_PRESENCE_NOTPRESENT = (ushort)0x0010,
	      TPM_PHYSICAL_PRESENCE_PRESENT = (ushort)0x0008,

	      TPM_PHYSICAL_PRESENCE_LOCK = (ushort)0x0004
      }
   }
   
}
