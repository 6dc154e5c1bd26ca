using TpmOrdinals;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_DisableForceClear Request
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_DisableForceClearReq : TPM_ORD_REQ
   {
      public TPM_DisableForceClearReq()
      {
         this._ordinal = 0x5E;
      }

      public TPM_DisableForceClearReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = 0x5E;
      }

  }
}
