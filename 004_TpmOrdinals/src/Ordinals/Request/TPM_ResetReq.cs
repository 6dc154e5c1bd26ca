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
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Reset;
      }

      public TPM_ResetReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Reset;
      }

   }
}
