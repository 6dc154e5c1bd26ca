/*
 * Represents the authorized request that disables owner clear. It adds no fields: its constructors
 * only set the ordinal, and its text output appends the first trailer to the base text.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_DisableOwnerClearReq : TPM_ORD_REQ_AUTH1
	{
		public TPM_DisableOwnerClearReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisableOwnerClear;
		}

		public TPM_DisableOwnerClearReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisableOwnerClear;
		}
		public override string ToString()
		{
			return base.ToString() + "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
		}
	}
}
