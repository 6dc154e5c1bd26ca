using System;

namespace TpmOrdinals.DataType
{
	/*
	 * Tag Type of Structures 
	 */
	#region TAG_TYPE
	public class TPM_STANY_FLAGS
	{
		public TPM_STANY_FLAGS()
		{
		}
		public enum _TPM_STANY_FLAGS : uint
		{
			/// <summary>
			/// Startup Effect
			/// </summary>
			TPM_AF_POSTINITIALIZE = 0x00000001,
			/// <summary>
			/// Startup Effect
			/// </summary>
			TPM_AF_LOCALITYMODIFIER = 0x00000002,
			/// <summary>
			/// Only enable authorization sessions that use an encrypted transport
			/// </summary>
			TPM_AF_TRANSPORTEXCLUSIVE = 0x00000003,
			/// <summary>
			/// This summary-less value follows the three documented flags in the same enumeration.
			/// </summary>
			TPM_AF_TOSPRESENT = 0x00000004
		}
	}
	#endregion
	#region TAG_TYPE
	public class TPM_CAPABILITY_AREA
	{
		public TPM_CAPABILITY_AREA()
		{
		}

		/// <summary>
		/// Indirect Area for Capabilities.
		/// </summary>
		public enum _TPM_CAPABILITY_AREA : uint
		{
			/// <summary>
			/// Ordinal information
			/// </summary>
			TPM_CAP_ORD = 0x00000001,
			/// <summary>
			/// Algorithm information
			/// </summary>
			TPM_CAP_ALG = 0x00000002,
			/// <summary>
			/// PID information
			/// </summary>
			TPM_CAP_PID = 0x00000003,
			/// <summary>
			/// Flags
			/// </summary>
			TPM_CAP_FLAG = 0x00000004,
			/// <summary>
			/// Properties
			/// </summary>
			TPM_CAP_PROPERTY = 0x00000005,
			/// <summary>
			/// Major an minor version number
			/// </summary>
			TPM_CAP_VERSION = 0x00000006,
			/// <summary>
			/// Key Handles
			/// </summary>
			TPM_CAP_KEY_HANDLE = 0x00000007,
			/// <summary>
			/// Values from 0x08 on have no summary here; the Unused and UNKNOW names hold places so
			/// each number keeps its slot.
			/// </summary>
			TPM_CAP_CHECK_LOADED = 0x00000008,
			TPM_CAP_SYM_MODE = 0x00000009,
			UnusedA = 0x0000000A,
			UnusedB = 0x0000000B,
			TPM_CAP_KEY_STATUS = 0x0000000C,
			TPM_CAP_NV_LIST = 0x0000000D,
			UnusedE = 0x0000000E,
			UnusedF = 0x0000000F,
			/// <summary>
			/// Manufacturer's specific value
			/// </summary>
			TPM_CAP_MFR = 0x00000010,
			/// <summary>
			/// Capability of indices
			/// </summary>
			TPM_CAP_NV_INDEX = 0x00000011,
			/// <summary>
			/// Capability - Transport Encryption Algorithms
			/// </summary>
			TPM_CAP_TRANS_ALG = 0x00000012,
			/// <summary>
			/// Placeholder kept so the numbering after it stays in sequence.
			/// </summary>
			TPM_UNKNOW13 = 0x00000013,
			/// <summary>
			/// Capability - Loaded key capacity
			/// </summary>
			TPM_CAP_HANDLE = 0x00000014,
			/// <summary>
			/// Capability  -  Transport Encryption Schemes
			/// </summary>
			TPM_CAP_TRANS_ES = 0x00000015,
			TPM_UNKNOW16 = 0x00000016,
			/// <summary>
			/// Capability - Authorization Data Encryption Schemes
			/// </summary>
			TPM_CAP_AUTH_ENCRYPT = 0x00000017,
			/// <summary>
			/// Capability - Selection Mask size
			/// </summary>
			TPM_CAP_SELECT_SIZE = 0x00000018,
			/// <summary>
			/// Capability - Dictionary Attack Mitigation
			/// </summary>
			TPM_CAP_DA_LOGIC = 0x00000019,
			/// <summary>
			/// Capability - Version Value
			/// </summary>
			TPM_CAP_VERSION_VAL = 0x0000001A
		}
		/// <summary>
		/// Optional values for the subCap Field, if capArea was set to
		/// capArea set to TPM_CAP_FLAG
		/// </summary>		
		public enum _TPM_CAP_FLAG : uint
		{
			/// <summary>
			/// return a TPM_PERMANENT_FLAGS type
			/// </summary>
			TPM_CAP_FLAG_PERMANENT = 0x00000108,
			/// <summary>
			/// return a TPM_STCLEAR_FLAGS type
			/// </summary>
			TPM_CAP_FLAG_VOLATILE = 0x00000109
		}
		/// <summary>
		/// Optional values for the subCap Field, if capArea was set to 
		/// TPM_CAP_PROPERTY
		/// </summary>		
		public enum _TPM_CAP_PROPERTY : uint
		{
			/// <summary>
			/// Number of PCR
			/// </summary>
			TPM_CAP_PROP_PCR = 0x00000101,
			/// <summary>
			/// Number of DIR (Deprecated)
			/// </summary>
			TPM_CAP_PROP_DIR = 0x00000102,
			/// <summary>
			/// Manufacturer ID
			/// </summary>
			TPM_CAP_PROP_MANUFACTURER = 0x00000103,
			/// <summary>
			/// Several property values go without comments; numbers 0x105, 0x106, 0x108 and 0x109
			/// are not listed.
			/// </summary>
			TPM_CAP_PROP_KEYS = 0x00000104,
			TPM_CAP_PROP_MIN_COUNTER = 0x00000107,
			TPM_CAP_PROP_AUTHSESS = 0x0000010A,
			TPM_CAP_PROP_TRANSESS = 0x0000010B,
			TPM_CAP_PROP_COUNTERS = 0x0000010C,
			TPM_CAP_PROP_MAX_AUTHSESS = 0x0000010D,
			TPM_CAP_PROP_MAX_TRANSESS = 0x0000010E,
			TPM_CAP_PROP_MAX_COUNTERS = 0x0000010F,
			/// <summary>
			/// Maximum
			/// </summary>
			TPM_CAP_PROP_MAX_KEYS = 0x00000110,
			/// <summary>
			/// Capability that an owner is installed. Returns a Boolean value
			/// </summary>
			TPM_CAP_PROP_OWNER = 0x00000111,
			TPM_CAP_PROP_CONTEXT = 0x00000112,
			TPM_CAP_PROP_MAX_CONTEXT = 0x00000113,
			TPM_CAP_PROP_FAMILYROWS = 0x00000114,
			/// <summary>
			/// Current Timeout Vector. Values are usec. Returns 4 4-byte integers
			/// </summary>
			TPM_CAP_PROP_TIS_TIMEOUT = 0x00000115,
			TPM_CAP_PROP_STARTUP_EFFECT = 0x00000116,
			/// <summary>
			/// Number of rows the Delegate Table contains. 
			/// </summary>
			TPM_CAP_PROP_DELEGATE_ROW = 0x00000117,
			/// <summary>
			/// The open names mark numbers held free within the range.
			/// </summary>
			TPM_open118 = 0x00000118,
			TPM_CAP_PROP_MAX_DAASESS = 0x00000119,
			TPM_CAP_PROP_DAASESS = 0x0000011A,
			TPM_CAP_PROP_CONTEXT_DIST = 0x0000011B,
			TPM_CAP_PROP_DAA_INTERRUPT = 0x0000011C,
			TPM_CAP_PROP_SESSIONS = 0x0000011D,
			TPM_CAP_PROP_MAX_SESSIONS = 0x0000011E,
			TPM_CAP_PROP_CMK_RESTRICTION = 0x0000011F,
			TPM_CAP_PROP_DURATION = 0x00000120,
			TPM_open121 = 0x00000121,	
			TPM_CAP_PROP_ACTIVE_COUNTER = 0x00000122,
			TPM_CAP_PROP_MAX_NV_AVAILABLE = 0x00000123,
			TPM_CAP_PROP_INPUT_BUFFER = 0x00000124,
			/// <summary>
			/// Marks the next free number after the last property, not a real property.
			/// </summary>
			TPM_XX_Next_number = 0x00000125
		}

		/// <summary>
		/// Areas for the set capability command, separate from the get capability areas above.
		/// </summary>
		public enum _TPM_SET_CAPABILITY_AREA : uint
		{
			TPM_SET_PERM_FLAGS = 0x00000001,
			TPM_SET_PERM_DATA = 0x00000002,
			TPM_SET_STCLEAR_FLAGS = 0x00000003,
			TPM_SET_STCLEAR_DATA = 0x00000004,
			TPM_SET_STANY_FLAGS = 0x00000005,
			TPM_SET_STANY_DATA = 0x00000006,
			TPM_SET_VENDOR = 0x00000007
		}

		public enum _TPM_SYM_MODE : uint
		{
			/// <summary>
			/// ECB Mode
			/// </summary>
			TPM_SYM_MODE_ECB = 0x00000001,
			/// <summary>
			/// CBC Mode
			/// </summary>
			TPM_SYM_MODE_CBC = 0x00000002,
			/// <summary>
			/// CFB Mode
			/// </summary>
			TPM_SYM_MODE_CFB = 0x00000003
		}
	}
	#endregion
}
