/*
 * Holds the NV_WriteValue response, which adds no fields of its own beyond the header, return code
 * and auth trailer. The trailer is printed only when Size differs from TPM_HEADER_SIZE.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
   public class TPM_NV_WriteValueResp : TPM_ORD_RESP_AUTH1
   {
      public TPM_NV_WriteValueResp()
			:base()
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_WriteValue;
		}
      public TPM_NV_WriteValueResp(TPM_HEADER header) : base (header)
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_WriteValue;
		}
      public override string ToString()
      {
         if (Size == TPM_CONSTANT.TPM_HEADER_SIZE)
         {
            return base.ToString();
         }
         else
         {
            return base.ToString() + "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE;
         }

      }

   }
}
