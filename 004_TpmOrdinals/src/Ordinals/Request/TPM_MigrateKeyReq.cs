/*
 * Models the authorized key-migration request: a key handle, a public key, and a length-prefixed
 * input blob. The handle has no Sha1 mark, while the public key, the size and the data all do.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_MigrateKeyReq : TPM_ORD_REQ_AUTH1
	{
		[Order(Order = 2.0)]
		private uint _maKeyHandle;
		[Order(Order = 3.0)]
		[Sha1]
		private TPM_PUBKEY _pubKey;
		[Order(Order = 4.0)]
		[Sha1]
		private uint _inDataSize;
		/// <summary>
		/// _inData starts null with _inDataSize 0. The two are set through separate properties, so
		/// a caller must keep inDataSize equal to the length of inData.
		/// </summary>
		[Sha1]
		[Size(VariableSize = "_inDataSize")]
		[Order(Order = 5.0)]
		private byte[] _inData;

		public TPM_MigrateKeyReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MigrateKey;
			_maKeyHandle = 0;
			_pubKey = new TPM_PUBKEY();
			_inDataSize = 0;
			_inData = null;
		}

		public TPM_MigrateKeyReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MigrateKey;
			_maKeyHandle = 0;
			_pubKey = new TPM_PUBKEY();
			_inDataSize = 0;
			_inData = null;
		}
		/// <summary>
		/// Prints the handle through the key-handle formatter, not the plain value formatter used
		/// for the size.
		/// </summary>
		public override string ToString()
		{
			return base.ToString() + "maKeyHandle: " + Common.KeyHandleOutput(_maKeyHandle) + Common.NEW_LINE +
				"PubKey: " + _pubKey.ToString() + Common.NEW_LINE + "inDataSize: " + Common.ValueOutput(_inDataSize) +
				Common.NEW_LINE + "inData: " + HexEncoding.ToString(_inData) + Common.NEW_LINE + "Trailer1: " +
				_trailer1.ToString() + Common.NEW_LINE;
		}
		public uint MaKeyHandle
		{
			get { return _maKeyHandle; }
			set { _maKeyHandle = value; }
		}
		public uint inDataSize
		{
			get { return _inDataSize; }
			set { _inDataSize = value; }
		}
		public byte[] inData
		{
			get { return _inData; }
			set { _inData = value; }
		}
		public TPM_PUBKEY PubKey
		{
			get { return _pubKey; }
			set { _pubKey = value; }
		}
	}
}
