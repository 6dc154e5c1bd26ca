namespace TpmOrdinals.Ordinals.Response
{
   /// <summary>
   /// TPM_STARTUP Response
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_StartupResp : TPM_ORD_RESP
   {
      /// <summary>
      /// Both constructors set the same ordinal, so a message built from a received header still
      /// identifies as this command.
      /// </summary>
      public TPM_StartupResp()
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Startup;
      }

      public TPM_StartupResp(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Startup;
      }

   }
}
