/*
 * Models the TPM_DisablePubekRead request, which has no body fields of its own: only its ordinal
 * and the single authorization trailer inherited from TPM_ORD_REQ_AUTH1.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_DisablePubekRead Request
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_DisablePubekReadReq : TPM_ORD_REQ_AUTH1
   {
      public TPM_DisablePubekReadReq()
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisablePubekRead;
      }

      public TPM_DisablePubekReadReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisablePubekRead;
      }

      public override string ToString()
      {
         // Output is the base text plus the trailer.
         return base.ToString() +
         "Trailer: " + _trailer1.ToString() + Common.NEW_LINE;
      }
   }
}
