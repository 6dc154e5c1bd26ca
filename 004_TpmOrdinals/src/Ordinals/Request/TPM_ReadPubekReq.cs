/*
 * Represents the ReadPubek request, whose only field of its own is an anti-replay nonce marked
 * Sha1 and placed after the base fields.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_ReadPubekReq : TPM_ORD_REQ
	{
		[Order(Order = 2.0)]
		[Sha1]
		private TPM_NONCE _antiReplay;
        
		/// <summary>
		/// Both constructors set the ordinal and a fresh nonce, so AntiReplay is not null unless a
		/// caller sets it to null.
		/// </summary>
		public TPM_ReadPubekReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReadPubek;
			_antiReplay = new TPM_NONCE();
		}

		public TPM_ReadPubekReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReadPubek;
			_antiReplay = new TPM_NONCE();
		}

		public override string ToString()
		{
			return base.ToString() + "AntiReplay " + _antiReplay.ToString() + Common.NEW_LINE;
		}
		public TPM_NONCE AntiReplay
		{
			get { return _antiReplay; }
			set { _antiReplay = value; }
		}
	}
}
