/*
 * Holds the FieldUpgrade response: the return code, a 32-bit upgrade status at Order 2 and the
 * auth trailer. No constructor sets the status, so it starts at uint's default of 0.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
   public class TPM_FieldUpgradeResp : TPM_ORD_RESP_AUTH1
   {
      [Order(Order = 2)]
      [Sha1]
      private uint _upgradeStatus;
      public TPM_FieldUpgradeResp()
      : base()
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_FieldUpgrade;
		}
      public TPM_FieldUpgradeResp(TPM_HEADER header) : base (header)
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_FieldUpgrade;
		}
      public override string ToString()
      {
         if (Size == TPM_CONSTANT.TPM_HEADER_SIZE)
         {
            return base.ToString();
         }
         else
         {
            // The status is printed after the trailer, as a plain decimal number.
            return base.ToString() + "Trailer1 " + _trailer1.ToString()
            + Common.NEW_LINE + "UpgradeStatus " + _upgradeStatus;
         }
      }
      public uint UpgradeStatus
      {
         get { return _upgradeStatus; }
         set { _upgradeStatus = value; }
      }
   }
}
