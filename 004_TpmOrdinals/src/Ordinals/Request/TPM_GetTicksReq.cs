/*
 * Parameterless request that only sets the tick-reading ordinal on top of the base request. It has
 * no auth trailer, and ToString prints just the base fields.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	/// <summary>
	/// 14.1 TPM_GetTicks
	/// </summary>
	public class TPM_GetTicksReq : TPM_ORD_REQ
	{
		public TPM_GetTicksReq():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetTicks;
		}
	
		public TPM_GetTicksReq(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetTicks;
		}
		
		public override string ToString()
		{
			return base.ToString();
		}
	}
}
