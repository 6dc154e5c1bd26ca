/*
 * Represents the StirRandom request: a data size followed by a byte array whose length the Size
 * attribute ties to that field. Both fields are marked Sha1.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_StirRandomReq : TPM_ORD_REQ
	{

		[Sha1]
		[Order(Order = 2.0)]
		private uint _dataSize;
		[Sha1]
		[Size(VariableSize = "_dataSize")]
		[Order(Order = 3.0)]
		private byte[] _inData;

		/// <summary>
		/// Neither constructor allocates _inData, so it stays null with a size of 0 until a caller
		/// sets dataSize and inData to matching values.
		/// </summary>
		public TPM_StirRandomReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_StirRandom;
			_dataSize = 0;
		}

		public TPM_StirRandomReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_StirRandom;
			_dataSize = 0;
		}

		public override string ToString()
		{
			return base.ToString() + " dataSize: " + Common.ValueOutput(_dataSize) +
				" inData: " + HexEncoding.ToString(_inData) + Common.NEW_LINE;
		}

		public uint dataSize
		{
			get { return _dataSize; }
			set { _dataSize = value; }
		}

		public byte[] inData
		{
			get { return _inData; }
			set { _inData = value; }
		}

	}
}
