namespace TpmOrdinals.Ordinals.Response
{
   /// <summary>
   /// VEN_SetLocalityResp 
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commond".</para>
   /// </remarks>
   public class VEN_SetLocalityResp : TPM_ORD_RESP
   {
      public VEN_SetLocalityResp()
      {
         // This ordinal lies outside the TPM command range and marks a vendor-specific command.
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetLocality;
      }

      public VEN_SetLocalityResp(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetLocality;
      }

   }
}
