/*
 * Request carrying one chunk of data to be hashed, as a byte count followed by the bytes, with no
 * auth trailer.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	/// <summary>
	/// 9.6 TPM_SHA1Update
	/// </summary>
	public class TPM_SHA1UpdateReq : TPM_ORD_REQ
	{
		[Sha1()][Order(Order=2)]private uint _numBytes;
		/// <summary>
		/// The array's size is tied by name to _numBytes, so numBytes must be set to
		/// HashData.Length whenever the data changes.
		/// </summary>
		[Size(VariableSize="_numBytes")][Order(Order=3)][Sha1()]private byte[] _hashData;
		
		public TPM_SHA1UpdateReq():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Update;
			// HashData stays null here while the count is 0.
			_numBytes = 0;
		}
	
		public TPM_SHA1UpdateReq(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Update;
			_numBytes = 0;
		}
		
		public override string ToString()
		{
			return base.ToString() + " numBytes: " + Utils.Common.ValueOutput(_numBytes) + " hashData: " + HexEncoding.ToString(_hashData) + Utils.Common.NEW_LINE;
		}
		
		#region properties
		public uint numBytes
		{
			set
			{
				_numBytes = value;
			}
			get
			{
				return _numBytes;
			}
		}
		
		public byte[] HashData
		{
			set
			{
				_hashData = value;
			}
			get
			{
				return _hashData;
			}
		}
		#endregion
	}
}
