using TpmOrdinals.DataType;
using TpmOrdinals.Utils;
using System;
using System.Linq;
using System.Runtime.InteropServices;

namespace TpmOrdinals.DataStructure
{
	/// <summary>
	/// Used to contain information about a new or current key
	/// </summary>
	[Serializable()]
	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public class TPM_CERTIFY_INFO_GEN
	{
		/// <summary>
		/// Usage of the key being certified
		/// </summary>
		[Order(Order = 3.0)]
		protected ushort _keyUsage;
		/// <summary>
		/// Attributes of the key
		/// </summary>
		[Order(Order = 4.0)]
		protected uint _keyFlags;
		/// <summary>
		/// Type of authorization data to be used with the key
		/// </summary>
		[Order(Order = 5.0)]
		protected byte _authDataUsage;
		/// <summary>
		/// Parameters for asymmetric key 
		/// </summary>
		[Order(Order = 6.0)]
		protected TPM_KEY_PARMS _algorithmParms;
		/// <summary>
		/// Digest of the public key
		/// </summary>
		[Order(Order = 7.0)]
		protected TPM_DIGEST _pubkeyDigest;
		/// <summary>
		/// Data to be used in the quote
		/// </summary>
		[Order(Order = 8.0)]
		protected TPM_NONCE _data;
		/// <summary>
		/// Must the value in parentPCR match the _currentPCRVal.
		/// </summary>
		[Order(Order=9.0)]
		protected byte _parentPCRStatus;
		/// <summary>
		/// Size of the _PCRInfo array
		/// </summary>
		[Order(Order = 10.0)]
		protected uint _PCRInfoSize;
		[Order(Order = 11.0)]
		[Size(VariableSize = "_PCRInfoSize")]
		protected byte[] _PCRInfo;

		/// <summary>
		/// Defaults give key usage 0x0011, authorization usage 1 and no PCR info.
		/// </summary>
		public TPM_CERTIFY_INFO_GEN()
		{
			_keyUsage = 0x0011;
			_keyFlags = 0x00000000;
			_authDataUsage = 0x01;
			_algorithmParms = new TPM_KEY_PARMS();
			_pubkeyDigest = new TPM_DIGEST();
			_data = new TPM_NONCE();
			_parentPCRStatus = 0x00;
			_PCRInfoSize = 0x00000000;
			_PCRInfo = null;
		}
		/// <summary>
		/// Copies usage, flags and auth usage from the key and a copy of its parms; the digest and
		/// nonce start new and _PCRInfo stays null.
		/// </summary>
		public TPM_CERTIFY_INFO_GEN(TPM_KEY_GEN key)
		{
			_keyUsage = key.KeyUsage;
			_keyFlags = key.KeyFlags;
			_authDataUsage = key.AuthDataUsage;
			_algorithmParms = new TPM_KEY_PARMS(key.AlgorithmParms);
			_pubkeyDigest = new TPM_DIGEST();
			_data = new TPM_NONCE();
			_parentPCRStatus = 0x00;
			_PCRInfoSize = 0x00000000;
		}
		/// <summary>
		/// _PCRInfo is not printed, so equality below compares its bytes separately.
		/// </summary>
		public override string ToString()
		{
			return " KeyUsage: " + Common.KeyUsageOutput(_keyUsage) + Common.NEW_LINE +
				" KeyFlags: " + Common.KeyFlagsOutput(_keyFlags) + Common.NEW_LINE +
				" AuthDataUsage: " + Common.AuthDataUsageOutput(_authDataUsage) + Common.NEW_LINE +
				" AlgorithmParms: " + _algorithmParms.ToString() +
				" PubkeyDigest: " + _pubkeyDigest.ToString() +	Common.NEW_LINE +
				" Data: " + _data.ToString() + Common.NEW_LINE +
				" ParentPCRStatus: " + Common.TpmBoolOutput(_parentPCRStatus) + Common.NEW_LINE +
				" PCRInfoSize: " + Common.ValueOutput(_PCRInfoSize) + Common.NEW_LINE;
		}
		/// <summary>
		/// Two objects count as equal when they have the same type, the same text output and the
		/// same _PCRInfo bytes.
		/// </summary>
		public override bool Equals(object other)
		{
			TPM_CERTIFY_INFO_GEN o = other as TPM_CERTIFY_INFO_GEN;
			return o != null && this.GetType() == o.GetType() && this.ToString() == o.ToString() &&
				(_PCRInfo == null || o._PCRInfo == null ? _PCRInfo == o._PCRInfo : _PCRInfo.SequenceEqual(o._PCRInfo));
		}
		/// <summary>
		/// Derived from the text output, so it changes whenever any printed field changes.
		/// </summary>
		public override int GetHashCode()
		{
			return this.ToString().GetHashCode();
		}
		public ushort KeyUsage
		{
			get { return _keyUsage; }
			set { _keyUsage = value; }
		}
		public uint KeyFlags
		{
			get { return _keyFlags; }
			set { _keyFlags = value; }
		}
		public byte AuthDataUsage
		{
			get { return _authDataUsage; }
			set { _authDataUsage = value; }
		}
		public TPM_KEY_PARMS AlgorithmParms
		{
			get { return _algorithmParms; }
			set { _algorithmParms = value; }
		}
		public TPM_DIGEST PubkeyDigest
		{
			get { return _pubkeyDigest; }
			set { _pubkeyDigest = value; }
		}
		public TPM_NONCE Data
		{
			get { return _data; }
			set { _data = value; }
		}
		public byte ParentPCRStatus
		{
			get { return _parentPCRStatus; }
			set { _parentPCRStatus = value; }
		}
		public uint PCRInfoSize
		{
			get { return _PCRInfoSize; }
			set { _PCRInfoSize = value; }
		}
		public byte[] PCRInfo
		{
			get { return _PCRInfo; }
			set { _PCRInfo = value; }
		}
	}
}
