/*
 * Owner-clear request with no parameters of its own. Both constructors only set its ordinal, and
 * ToString adds the single auth trailer to the base output.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	/// <summary>
	/// 16.5 TPM_OwnerClear
	/// </summary>
	public class TPM_OwnerClearReq : TPM_ORD_REQ_AUTH1
	{
		public TPM_OwnerClearReq():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerClear;
		}
	
		public TPM_OwnerClearReq(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerClear;
		}
		
		public override string ToString()
		{
			return base.ToString() + "Trailer1: " + _trailer1.ToString() + Utils.Common.NEW_LINE;
		}
	}
}
