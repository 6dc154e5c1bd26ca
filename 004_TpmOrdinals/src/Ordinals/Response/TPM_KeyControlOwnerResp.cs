/*
 * Models the TPM_KeyControlOwner response, with one authorization trailer inherited from
 * TPM_ORD_RESP_AUTH1.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
   /// <summary>
   /// TPM_KeyControlOwner Response
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_KeyControlOwnerResp : TPM_ORD_RESP_AUTH1
   {
      public TPM_KeyControlOwnerResp()
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_KeyControlOwner;

      }

      public TPM_KeyControlOwnerResp(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_KeyControlOwner;
      }

      public override string ToString()
      {
         // A reply whose size equals the header size carries no trailer, so only the base text is
         // returned; a longer reply also gets the trailer appended.
         if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
         {
            return base.ToString();
         }
         else
            return base.ToString() +
               "TrailerAuth1:" + this._trailer1.ToString() +
               Common.NEW_LINE;
      }
   }
}
