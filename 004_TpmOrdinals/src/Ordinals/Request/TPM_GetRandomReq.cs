/*
 * Represents the request for random bytes, which carries only the requested byte count after the
 * base fields.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_GetRandomReq : TPM_ORD_REQ
	{
		/// <summary>
		/// This count is marked Sha1 and starts at 0 in both constructors until it is set through
		/// bytesRequested.
		/// </summary>
		[Sha1]
		[Order(Order = 2.0)]
		private uint _bytesRequested;
        
		public TPM_GetRandomReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetRandom;
			_bytesRequested = 0;
		}

		public TPM_GetRandomReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetRandom;
			_bytesRequested = 0;
		}

		public override string ToString()
		{			
			return base.ToString() + " bytesRequested: " +
				Common.ValueOutput(_bytesRequested) + Common.NEW_LINE;
		}
		public uint bytesRequested
		{
			get { return _bytesRequested; }
			set { _bytesRequested = value; }
		}
	}
}
