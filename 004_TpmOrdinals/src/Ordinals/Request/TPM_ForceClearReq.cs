/*
 * Represents the force-clear request, which has no fields of its own; both constructors only set
 * the ordinal.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_ForceClearReq : TPM_ORD_REQ
	{
		public TPM_ForceClearReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ForceClear;
		}

		public TPM_ForceClearReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ForceClear;
		}
	}
}
