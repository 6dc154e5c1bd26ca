/*
 * Holds the Unseal response: a size-prefixed secret followed by the two inherited authorisation
 * trailers.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
	public class TPM_UnsealResp : TPM_ORD_RESP_AUTH2
	{
		[Sha1()]
		[Order(Order = 2)]
		private UInt32  _secretSize;
		/// <summary>
		/// The Size attribute names _secretSize as this array's length; Secret and SecretSize are
		/// set separately.
		/// </summary>
		[Size(VariableSize="_secretSize")]
		[Sha1()]
		[Order(Order = 3)]
		private byte[] _secret;

		/// <summary>
		/// _secret is left null here and in the header constructor; only the ordinal and a zero
		/// size are set.
		/// </summary>
		public TPM_UnsealResp()
		{
			_ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Unseal;

			_secretSize = 0;
		}
        public TPM_UnsealResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Unseal;
            _secretSize = 0;
        }
		public override String ToString()
		{
			if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) // error occurred while executing commnad
		        return base.ToString();

			// After the size and the hex secret, both trailers are printed in order.
			return base.ToString() + "SECRET SIZE: " + Common.ValueOutput( _secretSize )
				+ Common.NEW_LINE
				+ "SECRET :" + HexEncoding.ToString( _secret )
				+ Common.NEW_LINE
				+ "TRAILER AUTH1: " + _trailer1.ToString()
				+ Common.NEW_LINE
				+ "TRAILER AUTH2: " + _trailer2.ToString()
				+ Common.NEW_LINE;
		}

		// Properties

		public UInt32 SecretSize
		{
			get
			{
				return _secretSize;
			}
			set
			{
				this._secretSize = value;
			}
		}

		public byte[] Secret
		{
			get
			{
				return _secret;
			}
			set
			{
				this._secret = value;
			}
		}
	}
}
