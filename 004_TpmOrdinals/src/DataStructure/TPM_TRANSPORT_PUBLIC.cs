/*
 * Holds the public part of a transport session: a structure tag, an attribute word, an algorithm
 * id and an encryption scheme. The copy constructor copies all four value fields, and ToString
 * passes each field through its own formatter in Common.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
	/// <summary>
	/// 5.14 TPM_TRANSPORT_PUBLIC
	/// </summary>
    [Serializable, StructLayout(LayoutKind.Sequential, Pack = 1)]
	public class TPM_TRANSPORT_PUBLIC
	{
		private ushort _tag;
		private uint _transAttributes;
		private uint _algId;
		private ushort _encScheme;
		
		public TPM_TRANSPORT_PUBLIC()
		{
			_tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_TRANSPORT_PUBLIC;
			_transAttributes = 0;
			_algId = 0;
			// Unlike the other fields, the scheme does not default to zero, so code that expects a
			// zeroed default must set EncSchem itself.
			_encScheme = 4;
		}
		
		public TPM_TRANSPORT_PUBLIC(ushort tag, uint transAttributes, uint algId, ushort encScheme)
		{
			_tag = tag;
			_transAttributes = transAttributes;
			_algId = algId;
			_encScheme = encScheme;
		}
		
		/// <summary>
		/// All four fields are value types, so the copy shares nothing with the source.
		/// </summary>
		public TPM_TRANSPORT_PUBLIC(TPM_TRANSPORT_PUBLIC source)
		{
			_tag = source._tag;
			_transAttributes = source._transAttributes;
			_algId = source._algId;
			_encScheme = source._encScheme;
		}
		
		public override string ToString()
		{
			return 
				"Tag: " + Common.StructureTagOutput(_tag) + Common.NEW_LINE +
				"TransAttributes: " + Common.TransportAttributesOutput(_transAttributes) + Common.NEW_LINE +
				"AlgId: " + Common.AlgorithmIdOutput(_algId) + Common.NEW_LINE +
				"EncSchem: " + Common.EncSchemeOutput(_encScheme) + Common.NEW_LINE;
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
		
		public uint TransAttributes
		{
			set
			{
				_transAttributes = value;
			}
			get
			{
				return _transAttributes;
			}
		}
		
		public uint AlgId
		{
			set
			{
				_algId = value;
			}
			get
			{
				return _algId;
			}
		}
		
		public ushort EncSchem
		{
			set
			{
				_encScheme = value;
			}
			get
			{
				return _encScheme;
			}
		}

	}
}
