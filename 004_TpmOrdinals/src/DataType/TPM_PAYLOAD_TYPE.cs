namespace TpmOrdinals.DataType
{
   /// <summary>
   /// Payload types: one byte on the wire, telling what a key or data blob holds.
   /// </summary>
   public class TPM_PAYLOAD_TYPE
   {
      public enum _TPM_PAYLOAD_TYPE : byte
      {
         TPM_PT_ASYM = 0x01,
         TPM_PT_BIND = 0x02,
         TPM_PT_MIGRATE = 0x03,
         TPM_PT_MAINT = 0x04,
         TPM_PT_SEAL = 0x05,
         TPM_PT_MIGRATE_RESTRICTED = 0x06,
         TPM_PT_MIGRATE_EXTERNAL = 0x07,
         TPM_PT_CMK_MIGRATE = 0x08
      }
   }
}
