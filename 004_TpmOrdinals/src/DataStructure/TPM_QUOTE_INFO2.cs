/*
 * Holds the fields of a version-2 quote info structure: a tag, a four-byte fixed marker,
 * caller-supplied external data and a short PCR info. It has no order or size attributes and no
 * ToString of its own.
 */
using TpmOrdinals.DataType;

namespace TpmOrdinals.DataStructure
{
	public class TPM_QUOTE_INFO2
	{
		private ushort _tag;
		private byte[] _fixed;
		private TPM_NONCE _externalData;
		private TPM_PCR_INFO_SHORT _infoShort;
		
		/// <summary>
		/// Sets the same tag and "QUT2" marker as the other constructor, but leaves _infoShort
		/// null.
		/// </summary>
		public TPM_QUOTE_INFO2()
		{
			_tag = 0x0036;
			_fixed = new byte[4];
			_fixed[0] = (byte)'Q';
			_fixed[1] = (byte)'U';
			_fixed[2] = (byte)'T';
			_fixed[3] = (byte)'2';
			_externalData = new TPM_NONCE();
		}
		/// <summary>
		/// Stores the given nonce and PCR info objects as passed; nothing here checks them for
		/// null.
		/// </summary>
		public TPM_QUOTE_INFO2(TPM_NONCE externalData, TPM_PCR_INFO_SHORT infoShort)
		{
			_tag = 0x0036;
			_fixed = new byte[4];
			_fixed[0] = (byte)'Q';
			_fixed[1] = (byte)'U';
			_fixed[2] = (byte)'T';
			_fixed[3] = (byte)'2';
			_externalData = externalData;
			_infoShort = infoShort;
		}    
		
		#region Properties
		public ushort Tag
		{
			get { return _tag; }
			set { _tag = value; }
		}
		public TPM_PCR_INFO_SHORT InfoShort
		{
			get {  return _infoShort; }
			set { _infoShort = value; }
		}
		public TPM_NONCE ExternalData
		{
			get { return _externalData; }
			set { _externalData = value; }
		}
		public byte[] Fixed
		{
			get { return _fixed; }
			set { _fixed = value; }
		}
		#endregion
	}
}
