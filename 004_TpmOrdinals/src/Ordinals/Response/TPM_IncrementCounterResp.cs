/*
 * Holds the IncrementCounter response: the counter value object, at Order 2 and marked [Sha1],
 * plus the inherited auth trailer. Both constructors preset the ordinal and create an empty
 * TPM_COUNTER_VALUE, so printing a fresh instance meets no null.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
   public class TPM_IncrementCounterResp : TPM_ORD_RESP_AUTH1
   {
      [Sha1]
      [Order(Order = 2)]
      private  TPM_COUNTER_VALUE _count;
      public TPM_IncrementCounterResp()
         : base()
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_IncrementCounter;
         _count = new TPM_COUNTER_VALUE();
		}
      public TPM_IncrementCounterResp(TPM_HEADER header) : base (header)
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_IncrementCounter;
         _count = new TPM_COUNTER_VALUE();
		}
      public override string ToString()
      {
         // A header-sized response prints only the header and return code.
         if (Size == TPM_CONSTANT.TPM_HEADER_SIZE)
         {
            return base.ToString();
         }
         else
         {
            return base.ToString() + Common.NEW_LINE
            + " Counter Value: " + _count.ToString() + Common.NEW_LINE
            + " Trailer :" + _trailer1.ToString();
         }
      }
      public TPM_COUNTER_VALUE Counter
      {
         get { return _count; }
         set { _count = value; }
      }
   }
}
