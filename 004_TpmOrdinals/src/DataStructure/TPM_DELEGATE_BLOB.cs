using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Ordinals.Response;
using TpmOrdinals;
using TpmOrdinals.Utils;
using System.Security.Cryptography;

namespace TpmOrdinals.DataStructure
{
	/// <summary>
	/// 5.23 TPM_DELEGATE_BLOB (1.2)
	/// </summary>
    [Serializable, StructLayout(LayoutKind.Sequential, Pack = 1)]
	public class TPM_DELEGATE_BLOB
    {
        #region fields
		[Order(Order=2)]private ushort _tag;
		[Order(Order=3)]private TPM_DELEGATE_PUBLIC _pub;
		[Order(Order=4)]private TPM_DIGEST _integrityDigest;
		[Order(Order=5)]private uint 				_additionalSize;
		[Order(Order=6)][Size(VariableSize = "_additionalSize")]private byte[] 				_additionalArea;
		[Order(Order=7)]private uint 				_sensitiveSize;
		[Order(Order=8)][Size(VariableSize = "_sensitiveSize")]private byte[]				_sensitiveArea;
		#endregion


		#region construction
		public TPM_DELEGATE_BLOB()
		{
			_tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELEGATE_OWNER_BLOB;
			_pub = new TPM_DELEGATE_PUBLIC();
			_integrityDigest = new TPM_DIGEST();
		}
		#endregion
		
		#region overide
		/// <summary>
		/// Equality works through ToString; two blobs that print alike are treated as equal.
		/// </summary>
		public override bool Equals(object other)
		{
			return other != null && GetType() == other.GetType() && ToString() == other.ToString();
		}

		public override int GetHashCode()
		{
			// Every call builds the full debug string; ToString throws if _pub or _integrityDigest
			// is null.
			return ToString().GetHashCode();
		}
		
		/// <summary>
		/// Used for generating human readable string message for debuging purpose.

		/// </summary>
		/// <returns>String represents this TPM_DELEGATE_BLOB.</returns>
		public override string ToString()
		{
			return 
				"Tag: " + Common.StructureTagOutput(_tag) + Common.NEW_LINE +
				"Pub: " + _pub.ToString() + Common.NEW_LINE +
				"Integrity Digest: " + _integrityDigest.ToString() + Common.NEW_LINE +
				"Additional Size: " + Common.ValueOutput(_additionalSize) + Common.NEW_LINE +
				"Additional Area: " + HexEncoding.ToString(_additionalArea) + Common.NEW_LINE +
				"Sensitive Size: " + Common.ValueOutput(_sensitiveSize) + Common.NEW_LINE +
				"Sensitive Area: " + HexEncoding.ToString(_sensitiveArea) + Common.NEW_LINE;
		}
		#endregion

		#region properities
		/// <summary>
		/// Get or set _tag
		/// </summary>
		public ushort Tag
		{
			set{_tag = value;}
			get{return _tag;}
		}

		/// <summary>
		/// Get or set _pub
		/// </summary>
		public TPM_DELEGATE_PUBLIC Pub
		{
			set{_pub = value;}
			get{return _pub;}
		}

		/// <summary>
		/// Get or set _integrityDigest
		/// </summary>
		public TPM_DIGEST IntegrityDigest
		{
			set{_integrityDigest = value;}
			get{return _integrityDigest;}
		}

		/// <summary>
		/// Get or set _additionalSize
		/// </summary>
		public uint AdditionalSize
		{
			set{_additionalSize = value;}
			get{return _additionalSize;}
		}

		/// <summary>
		/// Get or set _additionalArea
		/// </summary>
		public byte[] AdditionalArea
		{
			set{_additionalArea = value;}
			get{return _additionalArea;}
		}

		/// <summary>
		/// Get or set _sensitiveSize
		/// </summary>
		public uint SensitiveSize
		{
			set{_sensitiveSize = value;}
			get{return _sensitiveSize;}
		}

		/// <summary>
		/// Get or set _sensitiveArea
		/// </summary>
		public byte[] SensitiveArea
		{
			set{_sensitiveArea = value;}
			get{return _sensitiveArea;}
		}
		#endregion
	
	}
}
