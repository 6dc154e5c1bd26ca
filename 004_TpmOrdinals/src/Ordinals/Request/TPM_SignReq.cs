/*
 * Request to sign a block with a loaded key. A key handle comes first, then a byte count and the
 * bytes to sign, and the request carries one auth trailer.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	/// <summary>
	/// 10.6 TPM_Sign
	/// </summary>
	public class TPM_SignReq : TPM_ORD_REQ_AUTH1
	{
		[Order(Order=2)]private uint _keyHandle;
		[Sha1()][Order(Order=3)]private uint _areaToSignSize;
		/// <summary>
		/// Size links this array to _areaToSignSize by name, and the setters do not keep them in
		/// sync, so callers set both; for example, a 20-byte digest needs AreaToSignSize = 20.
		/// </summary>
		[Size(VariableSize="_areaToSignSize")] [Order(Order = 4)][Sha1()]private byte[] _areaToSign;

		public TPM_SignReq():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Sign;
			_keyHandle = 0;
			_areaToSignSize = 0;
			// This is an empty array rather than null, matching the zero count, so a fresh request
			// describes an empty block.
			_areaToSign = new byte[0];
		}
		
		public TPM_SignReq(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Sign;
			_keyHandle = 0;
			_areaToSignSize = 0;
			_areaToSign = new byte[0];
		}
		
		public override string ToString()
		{
			return base.ToString() + 
				" KeyHandle: " + Common.ValueOutput(_keyHandle) + Common.NEW_LINE +
				" AreaToSignSize: " + Common.ValueOutput(_areaToSignSize) + Common.NEW_LINE +
				" AreaToSign: " + HexEncoding.ToString(_areaToSign) + Common.NEW_LINE +
				" Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
		}
		
		#region properties
		public uint KeyHandle
		{
			set
			{
				_keyHandle = value;
			}
			get
			{
				return _keyHandle;
			}
		}
		
		public uint AreaToSignSize
		{
			set
			{
				_areaToSignSize = value;
			}
			get
			{
				return _areaToSignSize;
			}
		}
		
		public byte[] AreaToSign
		{
			set
			{
				_areaToSign = value;
			}
			get
			{
				return _areaToSign;
			}
		}

		#endregion
	}

}
