using System;

namespace TpmOrdinals.DataType
{
   /// <summary>
   /// TPM_MIGRATE_SCHEME
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b command."</para>
   /// </remarks>
   public class TPM_MIGRATE_SCHEME
   {
      public enum _TPM_MIGRATE_SCHEME : UInt16
      {
         TPM_MS_MIGRATE = 0x0001,
         TPM_MS_REWRAP = 0x0002,
         TPM_MS_MAINT = 0x0003,
         TPM_MS_RESTRICT_MIGRATE = 0x0004,
         TPM_MS_RESTRICT_APPROVE = 0x0005
      }
   }
}
