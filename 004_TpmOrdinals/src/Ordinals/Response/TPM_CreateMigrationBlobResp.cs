/*
 * Holds the CreateMigrationBlob response: a size-prefixed random block and a size-prefixed output
 * block, followed by the two inherited authorisation trailers. Both arrays start null with zero
 * sizes. Every parameter field carries Sha1 and an Order from 2 to 5, which puts the random pair
 * before the output pair.
 */
using System;

using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
	public class TPM_CreateMigrationBlobResp : TPM_ORD_RESP_AUTH2
	{
		[Sha1()]
		[Order(Order = 2)]
		private UInt32  _randomSize;
		/// <summary>
		/// The Size attribute names _randomSize as this array's length; Random and RandomSize are
		/// set separately.
		/// </summary>
		[Size(VariableSize="_randomSize")]
		[Sha1()]
		[Order(Order = 3)]
		private byte[] _random;

		[Sha1()]
		[Order(Order = 4)]
		private UInt32  _outDataSize;
		/// <summary>
		/// Paired the same way, with _outDataSize as the length.
		/// </summary>
		[Size(VariableSize="_outDataSize")]
		[Sha1()]
		[Order(Order = 5)]
		private byte[] _outData;

		public TPM_CreateMigrationBlobResp()
		{
			_ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateMigrationBlob;

			_randomSize = 0;
			_random = null;

			_outDataSize = 0;
			_outData = null;
		}
        public TPM_CreateMigrationBlobResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateMigrationBlob;
            _randomSize = 0;
            _random = null;
            _outDataSize = 0;
            _outData = null;
        }

		public override String ToString()
		{
			// A response that is only a header prints just the base text, with no fields and no
			// trailers.
			if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
				return base.ToString();

			// Labels use the field names, and the trailers are read through the Trailer1 and
			// Trailer2 properties.
			return base.ToString()
				+ "_randomSize: " + Common.ValueOutput( _randomSize ) + Common.NEW_LINE
				+ "_random: "     + HexEncoding.ToString( _random )   + Common.NEW_LINE
				+ "_outDataSize: "+ Common.ValueOutput( _outDataSize ) + Common.NEW_LINE
				+ "_outData: "    + HexEncoding.ToString( _outData )  + Common.NEW_LINE
				+ "Trailer1: "    + Trailer1.ToString()                 + Common.NEW_LINE
				+ "Trailer2: "    + Trailer2.ToString()                 + Common.NEW_LINE;
		}

		// Properties

		public UInt32 RandomSize
		{
			get
			{
				return _randomSize;
			}
			set
			{
				this._randomSize = value;
			}
		}

		public byte[] Random
		{
			get
			{
				return _random;
			}
			set
			{
				this._random = value;
			}
		}

		public UInt32 OutDataSize
		{
			get
			{
				return _outDataSize;
			}
			set
			{
				this._outDataSize = value;
			}
		}

		public byte[] OutData
		{
			get
			{
				return _outData;
			}
			set
			{
				this._outData = value;
			}
		}
	}
}
