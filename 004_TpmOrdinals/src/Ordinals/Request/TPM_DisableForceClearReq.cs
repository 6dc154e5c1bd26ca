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
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisableForceClear;
      }

      public TPM_DisableForceClearReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisableForceClear;
      }

  }
}
