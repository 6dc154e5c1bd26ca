/*
 * Holds a structure tag, a context nonce, an audit digest, current ticks and a context count with
 * its list. The default constructor fills each field with a new empty value.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
	/// <summary>
	/// 5.20 TPM_STANY_DATA
	/// </summary>
    [Serializable, StructLayout(LayoutKind.Sequential, Pack = 1)]
	public class TPM_STANY_DATA
	{
		private ushort _tag;
		private TPM_NONCE _contextNonceSession;
		private TPM_DIGEST _auditDigest;
		private TPM_CURRENT_TICKS _currentTicks;
		private uint _contextCount;
		private uint[] _contextList;
		
		public TPM_STANY_DATA()
		{
			_tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_STANY_DATA;
			_contextNonceSession = new TPM_NONCE();
			_auditDigest = new TPM_DIGEST();
			_currentTicks = new TPM_CURRENT_TICKS();
			_contextCount = 0;
			// The list gets 16 zeroed slots while _contextCount starts at 0, so the array length
			// and the count differ from the start.
			_contextList = new uint[16];
		}
		
		public TPM_STANY_DATA(byte [] nonce)
		{
		}
	}
}
