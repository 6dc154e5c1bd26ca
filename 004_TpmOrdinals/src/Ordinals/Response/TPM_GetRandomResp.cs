/*
 * Response carrying random bytes, as a count followed by that many bytes after the base response
 * fields.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
	/// <summary>
	/// 9.4 TPM_GetRandom
	/// </summary>
	public class TPM_GetRandomResp:TPM_ORD_RESP
	{

		[Sha1()][Order(Order=2)] private uint _randomBytesSize;
		/// <summary>
		/// The array length comes from _randomBytesSize through the Size attribute's field name.
		/// </summary>
		[Sha1()][Order(Order=3), Size(VariableSize="_randomBytesSize")]private byte[] _randomBytes;
	
		public TPM_GetRandomResp()
			: base()
		{
			_ordinal=(uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetRandom;
			_randomBytesSize = 0;
		}
	
		public TPM_GetRandomResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetRandom;
			_randomBytesSize = 0;
		}
		
		public override string ToString()
		{
			// A size of 10 is the bare header, as the OIAP response layout shows, so no count or
			// bytes arrived and only the base fields are printed.
			if(Size == 10u)
				return base.ToString();
			return base.ToString() +
				" randomBytesSize: " + Utils.Common.ValueOutput(_randomBytesSize) +
				" randomBytes: " + Utils.HexEncoding.ToString(_randomBytes) + Utils.Common.NEW_LINE;
		}
		
		#region properties
		public uint randomBytesSize
		{
			set
			{
				_randomBytesSize = value;
			}
			get
			{
				return _randomBytesSize;
			}
		}
		
		public byte[] randomBytes
		{
			set
			{
				_randomBytes = value;
			}
			get
			{
				return _randomBytes;
			}
		}

		#endregion
	}
}
