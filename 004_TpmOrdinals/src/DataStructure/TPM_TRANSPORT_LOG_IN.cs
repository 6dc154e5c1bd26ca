/*
 * Holds a transport log entry made of a tag and two digests, one over parameters and one over a
 * public key. It has a default constructor with empty digests, a field-by-field constructor and a
 * copy constructor.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
	/// <summary>
	/// 5.18 TPM_TRANSPORT_LOG_IN
	/// </summary>
    [Serializable, StructLayout(LayoutKind.Sequential, Pack = 1)]
	public class TPM_TRANSPORT_LOG_IN
	{
		private ushort _tag;
		private TPM_DIGEST _parameters;
		private TPM_DIGEST _pubKeyHash;
		
		public TPM_TRANSPORT_LOG_IN()
		{
			_tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_TRANSPORT_LOG_IN;
			_parameters = new TPM_DIGEST();
			_pubKeyHash = new TPM_DIGEST();
		}
		
		/// <summary>
		/// Keeps the given digest objects themselves, so the caller and this entry share them.
		/// </summary>
		public TPM_TRANSPORT_LOG_IN(ushort tag, TPM_DIGEST parameters, TPM_DIGEST pubKeyHash)
		{
			_tag = tag;
			_parameters = parameters;
			_pubKeyHash = pubKeyHash;
		}
		
		/// <summary>
		/// Unlike the field constructor, this builds new digests from the source's, so the copy
		/// does not share digest objects with the source.
		/// </summary>
		public TPM_TRANSPORT_LOG_IN(TPM_TRANSPORT_LOG_IN source)
		{
			_tag = source._tag;
			_parameters = new TPM_DIGEST(source._parameters);
			_pubKeyHash = new TPM_DIGEST(source._pubKeyHash);
		}
		
		public override string ToString()
		{
			return 
				"Tag: " + Common.TpmTagOutput(_tag) + Common.NEW_LINE +
				"Parameters: " + _parameters.ToString() + Common.NEW_LINE +
				"PubKeyHash: " + _pubKeyHash.ToString() + Common.NEW_LINE;
		}
		
		public ushort Tag
		{
			set
			{
				_tag = value;
			}
			get
			{
				return _tag;
			}
		}
		
		public TPM_DIGEST Parameters
		{
			set
			{
				_parameters = value;
			}
			get
			{
				return _parameters;
			}
		}

		public TPM_DIGEST PubKeyHash
		{
			get
			{
				return _pubKeyHash;
			}
			set
			{
				_pubKeyHash = value;
			}
		}
	}
}
