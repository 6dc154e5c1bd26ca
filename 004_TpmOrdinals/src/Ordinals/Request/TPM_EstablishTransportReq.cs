/*
 * Models the authorized request that sets up a transport session: an encryption key handle,
 * transport public data, and a secret preceded by its length. By default the handle is the
 * reserved transport key handle and the secret is a zeroed 20-byte array with a matching size.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_EstablishTransportReq : TPM_ORD_REQ_AUTH1
	{
		[Order(Order = 2.0)]
		private uint _encHandle;
		[Sha1]
		[Order(Order = 3.0)]
		private TPM_TRANSPORT_PUBLIC _transPublic;
		/// <summary>
		/// The Size attribute on _secret names this field as its length. SecretSize and Secret are
		/// set through separate properties, so both must be changed together to stay consistent.
		/// </summary>
		[Sha1]
		[Order(Order = 4.0)]
		private uint _secretSize;
		[Order(Order = 5.0)]
		[Sha1]
		[Size(VariableSize = "_secretSize")]
		private byte[] _secret;

		public TPM_EstablishTransportReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_EstablishTransport;
			_transPublic = new TPM_TRANSPORT_PUBLIC();
			_encHandle = (uint)TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_TRANSPORT;
			// A size of 20 paired with a 20-byte array keeps the two consistent from the start.
			// The array stays all zeros until a caller replaces it.
			_secretSize = 20;
			_secret = new byte[_secretSize];
		}

		public TPM_EstablishTransportReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_EstablishTransport;
			_transPublic = new TPM_TRANSPORT_PUBLIC();
			_encHandle = (uint)TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_TRANSPORT;
			_secretSize = 20;
			_secret = new byte[_secretSize];
		}
		public override string ToString()
		{
			return base.ToString() + "EncHandle: " + Common.ValueOutput(_encHandle) + Common.NEW_LINE +
				"TransPublic: " + _transPublic.ToString() + Common.NEW_LINE + "SecretSize: " +
				Common.ValueOutput(_secretSize) + Common.NEW_LINE + "Secret: " + HexEncoding.ToString(_secret) +
				Common.NEW_LINE + "Trailer1: " + _trailer1.ToString();
		}
		public uint EncHandle
		{
			get { return _encHandle; }
			set { _encHandle = value; }
		}
		public TPM_TRANSPORT_PUBLIC TransPublic
		{
			get { return _transPublic; }
			set { _transPublic = value; }
		}
		public uint SecretSize
		{
			get { return _secretSize; }
			set { _secretSize = value; }
		}
		public byte[] Secret
		{
			get { return _secret; }
			set { _secret = value; }
		}
	}

}
