/*
 * Parameterless request that sets the SHA-1 start ordinal. It has no auth trailer, and ToString
 * prints the base fields followed by a line break.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	/// <summary>
	/// 9.5 TPM_SHA1Start
	/// </summary>
	public class TPM_SHA1StartReq : TPM_ORD_REQ
	{
		public TPM_SHA1StartReq():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Start;
		}
	
		public TPM_SHA1StartReq(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Start;
		}
		
		public override string ToString()
		{
			return base.ToString() + Utils.Common.NEW_LINE;
		}
	}
}
