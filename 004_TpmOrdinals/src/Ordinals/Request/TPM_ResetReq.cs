using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_Reset Request 
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_ResetReq : TPM_ORD_REQ
   {
      public TPM_ResetReq()
      {
         this._ordinal = 0x5A;
      }

      public TPM_ResetReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = 0x5A;
      }

   }
}
