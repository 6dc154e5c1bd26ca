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
         this._ordinal = 0x7E;
      }

      public TPM_DisablePubekReadReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = 0x7E;
      }

      public override string ToString()
      {
         return base.ToString() +
         "Trailer: " + _trailer1.ToString() + Common.NEW_LINE;
      }
   }
}
