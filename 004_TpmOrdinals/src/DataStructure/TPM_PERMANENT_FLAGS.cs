/*
 * Mirrors the TPM permanent flags as a structure tag plus twenty one-byte flags, each exposed as a
 * raw byte property with no checks. The constructor fills in the tag and a fixed set of defaults,
 * ToString renders every flag as a boolean, and CheckIfEqual compares two instances flag by flag.
 * These two read the flags differently: ToString treats any nonzero byte as true, while
 * CheckIfEqual compares exact byte values.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.DataStructure
{
	[Serializable()]
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
	public class TPM_PERMANENT_FLAGS
	{
		/// <summary>
		/// Set only by the constructor; no property exposes it, and neither ToString nor
		/// CheckIfEqual reads it.
		/// </summary>
		private UInt16 _tag;
		/// <summary>
		/// Each flag is a whole byte rather than a bool, so values other than 0 and 1 can be stored
		/// and are kept as written.
		/// </summary>
		private byte _disable;
		private byte _ownership;
		private byte _deactivated;
		private byte _readPubek;
		private byte _disableOwnerClear;
		private byte _allowMaintenance;
		private byte _physicalPresenceLifetimeLock;
		private byte _physicalPresenceHWEnable;
		private byte _physicalPresenceCMDEnable;
		private byte _CEKPUsed;
		private byte _TPMpost;
		private byte _TPMpostLock;
		private byte _FIPS;
		private byte _operator;
		private byte _enableRevokeEK;
		private byte _nvLocked;
		private byte _readSRKPub;
		private byte _tpmEstablished;
		private byte _maintenanceDone;
		private byte _disableFullDALogicInfo;
		/// <summary>
		/// Ownership, readPubek and allowMaintenance start at 0x01; the other seventeen flags start
		/// at 0x00.
		/// </summary>
		public TPM_PERMANENT_FLAGS()
		{
			// The enum member is cast to UInt16 to fit the two-byte tag field.
			this._tag = (UInt16)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_PERMANENT_FLAGS;
			this._disable = 0x00;
			this._ownership = 0x01;
			this._deactivated = 0x00;
			this._readPubek = 0x01;
			this._disableOwnerClear = 0x00;
			this._allowMaintenance = 0x01;
			this._physicalPresenceLifetimeLock = 0x00;
			this._physicalPresenceHWEnable = 0x00;
			this._physicalPresenceCMDEnable = 0x00;
			this._CEKPUsed = 0x00;
			this._TPMpost = 0x00;
			this._TPMpostLock = 0x00;
			this._FIPS = 0x00;
			this._operator = 0x00;
			this._enableRevokeEK = 0x00;
			this._nvLocked = 0x00;
			this._readSRKPub = 0x00;
			this._tpmEstablished = 0x00;
			this._maintenanceDone = 0x00;
			this._disableFullDALogicInfo = 0x00;
		}

		/// <summary>
		/// Lists the flags in declaration order after a heading line, each followed by two spaces
		/// and a line break. Convert.ToBoolean turns 0 into False and any other byte, such as 0x02,
		/// into True. The tag is not printed.
		/// </summary>
		public override String ToString()
		{
			String respPerFlags = Common.NEW_LINE + "PERMANENT_FLAGS: ";
			respPerFlags += Common.NEW_LINE + "disable = " + Convert.ToBoolean( this._disable ) + "  " + Common.NEW_LINE;
			respPerFlags += "ownership = " + Convert.ToBoolean( this._ownership ) + "  " + Common.NEW_LINE;
			respPerFlags += "deactivated = " + Convert.ToBoolean( this._deactivated ) + "  " + Common.NEW_LINE;
			respPerFlags += "readPubek = " + Convert.ToBoolean( this._readPubek ) + "  " + Common.NEW_LINE;
			respPerFlags += "disableOwnerClear = " + Convert.ToBoolean( this._disableOwnerClear ) + "  " + Common.NEW_LINE;
			respPerFlags += "allowMaintenance = " + Convert.ToBoolean( this._allowMaintenance ) + "  " + Common.NEW_LINE;
			respPerFlags += "physicalPresenceLifetimeLock = " + Convert.ToBoolean( this._physicalPresenceLifetimeLock ) + "  " + Common.NEW_LINE;
			respPerFlags += "physicalPresenceHWEnable = " + Convert.ToBoolean( this._physicalPresenceHWEnable ) + "  " + Common.NEW_LINE;
			respPerFlags += "physicalPresenceCMDEnable = " + Convert.ToBoolean( this._physicalPresenceCMDEnable ) + "  " + Common.NEW_LINE;
			respPerFlags += "CEKPUsed = " + Convert.ToBoolean( this._CEKPUsed ) + "  " + Common.NEW_LINE;
			respPerFlags += "TPMpost = " + Convert.ToBoolean( this._TPMpost ) + "  " + Common.NEW_LINE;
			respPerFlags += "TPMpostLock = " + Convert.ToBoolean( this._TPMpostLock ) + "  " + Common.NEW_LINE;
			respPerFlags += "FIPS = " + Convert.ToBoolean( this._FIPS ) + "  " + Common.NEW_LINE;
			respPerFlags += "operator = " + Convert.ToBoolean( this._operator ) + "  " + Common.NEW_LINE;
			respPerFlags += "enableRevokeEK = " + Convert.ToBoolean( this._enableRevokeEK ) + "  " + Common.NEW_LINE;
			respPerFlags += "nvLocked = " + Convert.ToBoolean( this._nvLocked ) + "  " + Common.NEW_LINE;
			respPerFlags += "readSRKPub = " + Convert.ToBoolean( this._readSRKPub ) + "  " + Common.NEW_LINE;
			respPerFlags += "tpmEstablished = " + Convert.ToBoolean( this._tpmEstablished ) + "  " + Common.NEW_LINE;
			respPerFlags += "maintenanceDone = " + Convert.ToBoolean( this._maintenanceDone ) + "  " + Common.NEW_LINE;
			respPerFlags += "disableFullDALogicInfo = " + Convert.ToBoolean( this._disableFullDALogicInfo ) + "  " + Common.NEW_LINE;
			return respPerFlags;
		}

		/// <summary>
		/// Returns true only when all twenty flag bytes match exactly; the tag is not compared. The
		/// non-short-circuit &amp; evaluates every comparison, and a null otherPrm throws
		/// NullReferenceException. If one instance holds 0x01 for a flag and the other holds 0x02,
		/// both print True yet compare unequal.
		/// </summary>
		public bool CheckIfEqual( TPM_PERMANENT_FLAGS otherPrm )
		{
			return this._disable == otherPrm._disable &
				this._ownership == otherPrm._ownership &
				this._deactivated == otherPrm._deactivated & this._readPubek == otherPrm._readPubek & this._disableOwnerClear == otherPrm._disableOwnerClear & this._allowMaintenance == otherPrm._allowMaintenance & this._physicalPresenceLifetimeLock == otherPrm._physicalPresenceLifetimeLock & this._physicalPresenceHWEnable == otherPrm._physicalPresenceHWEnable & this._physicalPresenceCMDEnable == otherPrm._physicalPresenceCMDEnable & this._CEKPUsed == otherPrm._CEKPUsed & this._TPMpost == otherPrm._TPMpost & this._TPMpostLock == otherPrm._TPMpostLock & this._FIPS == otherPrm._FIPS & this._operator == otherPrm._operator & this._enableRevokeEK == otherPrm._enableRevokeEK & this._nvLocked == otherPrm._nvLocked & this._readSRKPub == otherPrm._readSRKPub & this._tpmEstablished == otherPrm._tpmEstablished & this._maintenanceDone == otherPrm._maintenanceDone & this._disableFullDALogicInfo == otherPrm._disableFullDALogicInfo;
		}
		/// <summary>
		/// Like every flag property, the setter stores the byte unchanged with no range check.
		/// </summary>
		public byte Disable
		{
			get
			{
				return this._disable;
			}
			set
			{
				this._disable = value;
			}
		}

		/// <summary>
		/// The constructor default is 0x01, one of the three flags that start set.
		/// </summary>
		public byte Ownership
		{
			get
			{
				return this._ownership;
			}
			set
			{
				this._ownership = value;
			}
		}

		public byte Deactivated
		{
			get
			{
				return this._deactivated;
			}
			set
			{
				this._deactivated = value;
			}
		}

		/// <summary>
		/// The constructor default is 0x01.
		/// </summary>
		public byte ReadPubek
		{
			get
			{
				return this._readPubek;
			}
			set
			{
				this._readPubek = value;
			}
		}

		public byte DisableOwnerClear
		{
			get
			{
				return this._disableOwnerClear;
			}
			set
			{
				this._disableOwnerClear = value;
			}
		}

		/// <summary>
		/// The constructor default is 0x01.
		/// </summary>
		public byte AllowMaintenance
		{
			get
			{
				return this._allowMaintenance;
			}
			set
			{
				this._allowMaintenance = value;
			}
		}

		public byte PhysicalPresenceLifetimeLock
		{
			get
			{
				return this._physicalPresenceLifetimeLock;
			}
			set
			{
				this._physicalPresenceLifetimeLock = value;
			}
		}

		public byte PhysicalPresenceHWEnable
		{
			get
			{
				return this._physicalPresenceHWEnable;
			}
			set
			{
				this._physicalPresenceHWEnable = value;
			}
		}

		public byte PhysicalPresenceCMDEnable
		{
			get
			{
				return this._physicalPresenceCMDEnable;
			}
			set
			{
				this._physicalPresenceCMDEnable = value;
			}
		}

		public byte CEKPUsed
		{
			get
			{
				return this._CEKPUsed;
			}
			set
			{
				this._CEKPUsed = value;
			}
		}

		public byte TPMpost
		{
			get
			{
				return this._TPMpost;
			}
			set
			{
				this._TPMpost = value;
			}
		}

		public byte TPMpostLock
		{
			get
			{
				return this._TPMpostLock;
			}
			set
			{
				this._TPMpostLock = value;
			}
		}

		/// <summary>
		/// Printed as FIPS = True or False, but compared as a raw byte in CheckIfEqual.
		/// </summary>
		public byte FIPS
		{
			get
			{
				return this._FIPS;
			}
			set
			{
				this._FIPS = value;
			}
		}

		public byte Operator
		{
			get
			{
				return this._operator;
			}
			set
			{
				this._operator = value;
			}
		}

		public byte EnableRevokeEK
		{
			get
			{
				return this._enableRevokeEK;
			}
			set
			{
				this._enableRevokeEK = value;
			}
		}

		public byte NvLocked
		{
			get
			{
				return this._nvLocked;
			}
			set
			{
				this._nvLocked = value;
			}
		}

		public byte ReadSRKPub
		{
			get
			{
				return this._readSRKPub;
			}
			set
			{
				this._readSRKPub = value;
			}
		}

		public byte TpmEstablished
		{
			get
			{
				return this._tpmEstablished;
			}
			set
			{
				this._tpmEstablished = value;
			}
		}

		public byte MaintenanceDone
		{
			get
			{
				return this._maintenanceDone;
			}
			set
			{
				this._maintenanceDone = value;
			}
		}
		/// <summary>
		/// Last flag in the constructor, ToString and CheckIfEqual. A new flag has to be added to
		/// all three as well as given a field and property.
		/// </summary>
		public byte DisableFullDALogicInfo
		{
			get
			{
				return this._disableFullDALogicInfo;
			}
			set
			{
				this._disableFullDALogicInfo = value;
			}
		}
	}
}
