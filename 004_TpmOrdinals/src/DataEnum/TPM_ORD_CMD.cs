/*
 * Defines the 32-bit command ordinals as named uint constants, so callers can cast a raw ordinal
 * to the enum and back, print its name, or pass a name where a numeric ordinal is expected. The
 * entries fall into three blocks. Standard command values run from 0x0A to 0xF2, with
 * TPM_UNUSED_xx names given to many otherwise empty values in that span. Vendor values start at
 * 0x20000000, and two TSC values sit at 0x4000000A and 0x4000000B. Three names share 0x20000000,
 * so a lookup by that value cannot tell them apart.
 */
namespace TpmOrdinals.DataEnum
{
   /// <summary>
   /// The class wraps the enum and has no other members, so code refers to a value as
   /// TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Extend.
   /// </summary>
   public  class TPM_ORD_CMD
    {
        /// <summary>
        /// The uint base lets a 32-bit ordinal read from a command buffer be cast straight to this
        /// type, and every value here fits in it, the largest being 0x4000000B. Casting a number
        /// that has no member is legal, and ToString then returns the decimal digits: 0xF3 prints
        /// as "243", while 0x4A prints as "TPM_UNUSED_4A".
        /// </summary>
        public enum _TPM_ORD_CMD : uint
        {
            /// <summary>
            /// Members are sorted by name, not by value, so ActivateIdentity (0x7A) comes before
            /// AuthorizeMigrationKey (0x2B). Where a new entry goes in the list does not matter;
            /// what matters is that its value does not collide with an existing one unless a shared
            /// name is wanted.
            /// </summary>
            TPM_ORD_ActivateIdentity = 0x0000007A,
            TPM_ORD_AuthorizeMigrationKey = 0x0000002B,
            TPM_ORD_CertifyKey = 0x00000032,
            TPM_ORD_CertifyKey2 = 0x00000033,
            TPM_ORD_CertifySelfTest = 0x00000052,
            TPM_ORD_ChangeAuth = 0x0000000C,
            TPM_ORD_ChangeAuthAsymFinish = 0x0000000F,
            TPM_ORD_ChangeAuthAsymStart = 0x0000000E,
            TPM_ORD_ChangeAuthOwner		= 0x00000010,
            TPM_ORD_CMK_ApproveMA = 0x0000001D,
            TPM_ORD_CMK_ConvertMigration = 0x00000024,
            TPM_ORD_CMK_CreateBlob = 0x0000001B,
            TPM_ORD_CMK_CreateKey = 0x00000013,
            TPM_ORD_CMK_CreateTicket = 0x00000012,
            TPM_ORD_CMK_SetRestrictions = 0x0000001C,
            TPM_ORD_ContinueSelfTest = 0x00000053,
            TPM_ORD_ConvertMigrationBlob = 0x0000002A,
            TPM_ORD_CreateCounter = 0x000000DC,
            TPM_ORD_CreateEndorsementKeyPair = 0x00000078,
            TPM_ORD_CreateMaintenanceArchive = 0x0000002C,
            TPM_ORD_CreateMigrationBlob	= 0x00000028,
            TPM_ORD_CreateRevocableEK = 0x0000007F,
            TPM_ORD_CreateWrapKey = 0x0000001F,
            TPM_ORD_DAA_Join = 0x00000029,
            TPM_ORD_DAA_Sign = 0x00000031,
            TPM_ORD_Delegate_CreateKeyDelegation = 0x000000D4,
            TPM_ORD_Delegate_CreateOwnerDelegation = 0x000000D5,
            TPM_ORD_Delegate_LoadOwnerDelegation = 0x000000D8,
            TPM_ORD_Delegate_Manage = 0x000000D2,
            TPM_ORD_Delegate_ReadTable = 0x000000DB,
            TPM_ORD_Delegate_UpdateVerification = 0x000000D1,
            TPM_ORD_Delegate_VerifyDelegation = 0x000000D6,
            TPM_ORD_DirRead = 0x0000001A,
            TPM_ORD_DirWriteAuth = 0x00000019,
            TPM_ORD_DisableForceClear = 0x0000005E,
            TPM_ORD_DisableOwnerClear = 0x0000005C,
            TPM_ORD_DisablePubekRead = 0x0000007E,
            TPM_ORD_DSAP = 0x00000011,
            TPM_ORD_EstablishTransport = 0x000000E6,
            TPM_ORD_EvictKey = 0x00000022,
            TPM_ORD_ExecuteTransport = 0x000000E7,
            TPM_ORD_Extend = 0x00000014,
            TPM_ORD_FieldUpgrade = 0x000000AA,
            TPM_ORD_FlushSpecific = 0x000000BA,
            TPM_ORD_ForceClear = 0x0000005D,
            TPM_ORD_GetAuditDigest = 0x00000085,
            TPM_ORD_GetAuditDigestSigned = 0x00000086,
            TPM_ORD_GetAuditEvent = 0x00000082,
            TPM_ORD_GetAuditEventSigned = 0x00000083,
            TPM_ORD_GetCapability = 0x00000065,
            TPM_ORD_GetCapabilityOwner = 0x00000066,
            TPM_ORD_GetCapabilitySigned = 0x00000064,
            TPM_ORD_GetOrdinalAuditStatus = 0x0000008C,
            TPM_ORD_GetPubKey = 0x00000021,
            TPM_ORD_GetRandom = 0x00000046,
            TPM_ORD_GetTestResult = 0x00000054,
            /// <summary>
            /// GetTicks and TickStampBlob, at 0xF1 and 0xF2, are the highest values below the
            /// vendor block, so nothing from 0xF3 up to 0x1FFFFFFF has a name.
            /// </summary>
            TPM_ORD_GetTicks = 0x000000F1,
            TPM_ORD_IncrementCounter = 0x000000DD,
            /// <summary>
            /// Init, SaveState and Startup take the consecutive values 0x97, 0x98 and 0x99, a run
            /// that the alphabetical order splits up.
            /// </summary>
            TPM_ORD_Init = 0x00000097,
            TPM_ORD_KeyControlOwner = 0x00000023,
            TPM_ORD_KillMaintenanceFeature = 0x0000002E,
            TPM_ORD_LoadAuthContext = 0x000000B7,
            TPM_ORD_LoadContext = 0x000000B9,
            TPM_ORD_LoadKey = 0x00000020,
            TPM_ORD_LoadKey2 = 0x00000041,
            TPM_ORD_LoadKeyContext = 0x000000B5,
            TPM_ORD_LoadMaintenanceArchive = 0x0000002D,
            TPM_ORD_LoadManuMaintPub = 0x0000002F,
            TPM_ORD_MakeIdentity = 0x00000079,
            TPM_ORD_MigrateKey = 0x00000025,
            TPM_ORD_NV_DefineSpace = 0x000000CC,
            TPM_ORD_NV_ReadValue = 0x000000CF,
            TPM_ORD_NV_ReadValueAuth = 0x000000D0,
            TPM_ORD_NV_WriteValue = 0x000000CD,
            TPM_ORD_NV_WriteValueAuth = 0x000000CE,
            /// <summary>
            /// OIAP at 0x0A is the lowest nonzero value in the enum, so 1 through 9 have no member
            /// and print as plain digits.
            /// </summary>
            TPM_ORD_OIAP = 0x0000000A,
            TPM_ORD_OSAP	= 0x0000000B,
            TPM_ORD_OwnerClear = 0x0000005B,
            TPM_ORD_OwnerReadInternalPub = 0x00000081,
            TPM_ORD_OwnerReadPubek = 0x0000007D,
            TPM_ORD_OwnerSetDisable	= 0x0000006E,
            TPM_ORD_PCR_Reset = 0x000000C8,
            TPM_ORD_PcrRead	= 0x00000015,
            TPM_ORD_PhysicalDisable = 0x00000070,
            TPM_ORD_PhysicalEnable = 0x0000006F,
            TPM_ORD_PhysicalSetDeactivated = 0x00000072,
            TPM_ORD_Quote = 0x00000016,
            TPM_ORD_Quote2 = 0x0000003E,
            TPM_ORD_ReadCounter = 0x000000DE,
            TPM_ORD_ReadManuMaintPub = 0x00000030,
            TPM_ORD_ReadPubek = 0x0000007C,
            TPM_ORD_ReleaseCounter = 0x000000DF,
            TPM_ORD_ReleaseCounterOwner = 0x000000E0,
            TPM_ORD_ReleaseTransportSigned = 0x000000E8,
            TPM_ORD_Reset = 0x0000005A,
            TPM_ORD_ResetLockValue = 0x00000040,
            TPM_ORD_RevokeTrust = 0x00000080,
            TPM_ORD_SaveAuthContext = 0x000000B6,
            TPM_ORD_SaveContext = 0x000000B8,
            TPM_ORD_SaveKeyContext = 0x000000B4,
            TPM_ORD_SaveState = 0x00000098,
            TPM_ORD_Seal = 0x00000017,
            TPM_ORD_Sealx = 0x0000003D,
            TPM_ORD_SelfTestFull = 0x00000050,
            TPM_ORD_SetCapability = 0x0000003F,
            TPM_ORD_SetOperatorAuth = 0x00000074,
            TPM_ORD_SetOrdinalAuditStatus = 0x0000008D,
            TPM_ORD_SetOwnerInstall = 0x00000071,
            TPM_ORD_SetOwnerPointer = 0x00000075,
            TPM_ORD_SetRedirection = 0x0000009A,
            TPM_ORD_SetTempDeactivated = 0x00000073,
            TPM_ORD_SHA1Complete = 0x000000A2,
            TPM_ORD_SHA1CompleteExtend = 0x000000A3,
            /// <summary>
            /// The SHA1 group runs Start 0xA0, Update 0xA1, Complete 0xA2 and CompleteExtend 0xA3,
            /// an order the alphabetical listing partly reverses.
            /// </summary>
            TPM_ORD_SHA1Start = 0x000000A0,
            TPM_ORD_SHA1Update = 0x000000A1,
            TPM_ORD_Sign = 0x0000003C,
            TPM_ORD_Startup = 0x00000099,
            TPM_ORD_StirRandom = 0x00000047,
            TPM_ORD_TakeOwnership = 0x0000000D,
            TPM_ORD_Terminate_Handle = 	0x00000096,
            TPM_ORD_TickStampBlob = 0x000000F2,
            TPM_ORD_UnBind = 0x0000001E,
            TPM_ORD_Unseal = 0x00000018,

            // Unused Ordinals
            TPM_UNUSED_26 = 0x00000026,
            /// <summary>
            /// Each TPM_UNUSED_xx name ends in the hex digits of its own value, as TPM_UNUSED_27 =
            /// 0x27, so a logged name can be read back as its number.
            /// </summary>
            TPM_UNUSED_27 = 0x00000027,
            /// <summary>
            /// These names give a readable ToString for values inside the standard range that have
            /// no command, so a log of such an ordinal shows TPM_UNUSED_42 rather than 66.
            /// </summary>
            TPM_UNUSED_42 = 0x00000042,	
            TPM_UNUSED_43 = 0x00000043,	
            TPM_UNUSED_44 = 0x00000044,	
            TPM_UNUSED_45 = 0x00000045,	
            TPM_UNUSED_48 = 0x00000048,	
            TPM_UNUSED_49 = 0x00000049,	
            TPM_UNUSED_4A = 0x0000004A,	
            TPM_UNUSED_4B = 0x0000004B,	
            TPM_UNUSED_4C = 0x0000004C,	
            TPM_UNUSED_4D = 0x0000004D,	
            TPM_UNUSED_4E = 0x0000004E,	
            TPM_UNUSED_4F = 0x0000004F,
            TPM_UNUSED_51 = 0x00000051,
            TPM_UNUSED_55 = 0x00000055,	
            TPM_UNUSED_56 = 0x00000056,	
            TPM_UNUSED_57 = 0x00000057,	
            TPM_UNUSED_58 = 0x00000058,	
            TPM_UNUSED_59 = 0x00000059,
            TPM_UNUSED_5F = 0x0000005F,	
            TPM_UNUSED_60 = 0x00000060,	
            TPM_UNUSED_61 = 0x00000061,	
            TPM_UNUSED_62 = 0x00000062,	
            TPM_UNUSED_63 = 0x00000063,
            TPM_UNUSED_67 = 0x00000067,	
            TPM_UNUSED_68 = 0x00000068,	
            TPM_UNUSED_69 = 0x00000069,	
            TPM_UNUSED_6A = 0x0000006A,	
            TPM_UNUSED_6B = 0x0000006B,
            TPM_UNUSED_6C = 0x0000006C,	
            TPM_UNUSED_6D = 0x0000006D,	
            TPM_UNUSED_76 = 0x00000076,	
            TPM_UNUSED_77 = 0x00000077,
            TPM_UNUSED_84 = 0x00000084,
            TPM_UNUSED_87 = 0x00000087,	
            TPM_UNUSED_88 = 0x00000088,	
            TPM_UNUSED_89 = 0x00000089,	
            TPM_UNUSED_8A = 0x0000008A,	
            TPM_UNUSED_8B = 0x0000008B,
            TPM_UNUSED_8E = 0x0000008E,	
            TPM_UNUSED_8F = 0x0000008F,	
            TPM_UNUSED_90 = 0x00000090,	
            TPM_UNUSED_91 = 0x00000091,	
            TPM_UNUSED_92 = 0x00000092,	
            TPM_UNUSED_93 = 0x00000093,
            TPM_UNUSED_94 = 0x00000094,	
            TPM_UNUSED_95 = 0x00000095,	
            TPM_UNUSED_9B = 0x0000009B,	
            TPM_UNUSED_9C = 0x0000009C,	
            TPM_UNUSED_9D = 0x0000009D,
            TPM_UNUSED_9E = 0x0000009E,	
            TPM_UNUSED_9F = 0x0000009F,
            TPM_UNUSED_A4 = 0x000000A4,	
            TPM_UNUSED_A5 = 0x000000A5,	
            TPM_UNUSED_A6 = 0x000000A6,	
            TPM_UNUSED_A7 = 0x000000A7,	
            TPM_UNUSED_A8 = 0x000000A8,
            TPM_UNUSED_A9 = 0x000000A9,	
            TPM_UNUSED_AB = 0x000000AB,	
            TPM_UNUSED_AC = 0x000000AC,	
            TPM_UNUSED_AD = 0x000000AD,	
            TPM_UNUSED_AE = 0x000000AE,	
            TPM_UNUSED_AF = 0x000000AF,
            TPM_UNUSED_B0 = 0x000000B0,	
            TPM_UNUSED_B1 = 0x000000B1,	
            TPM_UNUSED_B2 = 0x000000B2,	
            TPM_UNUSED_B3 = 0x000000B3,	
            TPM_UNUSED_BB = 0x000000BB,
            TPM_UNUSED_BC = 0x000000BC,	
            TPM_UNUSED_BD = 0x000000BD,	
            TPM_UNUSED_BE = 0x000000BE,	
            TPM_UNUSED_BF = 0x000000BF,	
            TPM_UNUSED_C0 = 0x000000C0,
            TPM_UNUSED_C1 = 0x000000C1,	
            TPM_UNUSED_C2 = 0x000000C2,	
            TPM_UNUSED_C3 = 0x000000C3,	
            TPM_UNUSED_C4 = 0x000000C4,	
            TPM_UNUSED_C5 = 0x000000C5,
            TPM_UNUSED_C6 = 0x000000C6,	
            TPM_UNUSED_C7 = 0x000000C7,	
            TPM_UNUSED_CA = 0x000000CA,	
            TPM_UNUSED_CB = 0x000000CB,	
            TPM_UNUSED_D3 = 0x000000D3,
            TPM_UNUSED_D7 = 0x000000D7,	
            TPM_UNUSED_D9 = 0x000000D9,	
            TPM_UNUSED_DA = 0x000000DA,	
            TPM_UNUSED_E1 = 0x000000E1,	
            TPM_UNUSED_E9 = 0x000000E9,
            TPM_UNUSED_EA = 0x000000EA,	
            TPM_UNUSED_EB = 0x000000EB,	
            TPM_UNUSED_EC = 0x000000EC,	
            TPM_UNUSED_ED = 0x000000ED,	
            TPM_UNUSED_EE = 0x000000EE,
            TPM_UNUSED_EF = 0x000000EF,	
            TPM_UNUSED_F0 = 0x000000F0,	
            /// <summary>
            /// C9 sits after F0, out of numeric order; member order has no effect on the values or
            /// on Enum.GetValues, which sorts by value.
            /// </summary>
            TPM_UNUSED_C9 = 0x000000C9,

            //Vendor specific
            VEN_ORD_TEST = 0x20000000,                    // Test command: This command is a memory write of the requested bytes.
            /// <summary>
            /// SetLocality carries the TPM_ORD_ prefix, but its value 0x20000001 lies in the vendor
            /// block, so grouping ordinals by prefix and grouping them by value put it in different
            /// places.
            /// </summary>
            TPM_ORD_SetLocality = 0x20000001,             // This command does a TIS register write to the ACCESS_0 register, Request Use
            /// <summary>
            /// Vendor values 0x20000002 to 0x20000006 have no member, so SetFIPS at 0x20000007
            /// follows SetLocality after a gap.
            /// </summary>
            VEN_ORD_SetFIPS = 0x20000007,                 // This command sets the FIPS mode for the TPM
            VEN_ORD_GetContextInfo = 0x20000008,          // This command returns the data that is required to manage TPM contexts.
            VEN_ORD_SetContextCount = 0x20000009,         // This command sets the context count that is used by TPM_SaveContext
            VEN_ORD_GetTransportLog = 0x2000000A,         // This command sends a request to the TPM for the log.
                       
            /// <summary>
            /// TSC values set bit 30 (0x40000000) instead of bit 29, so a test of ordinal &amp;
            /// 0x20000000 leaves them out, while ordinal &gt;= 0x20000000 takes them in.
            /// </summary>
            TSC_ORD_PhysicalPresence = 0x4000000A,        // TSC Physical Presence Ordinal
            TSC_ORD_ResetEstablishmentBit = 0x4000000B,   // TSC Reset Establishment bit

            //the following are TPM reference code only
            TPM_VENDOR_COMMAND = 0x20000000,              //Limit of Vendor specific ordinals
            /// <summary>
            /// TPM_MAIN is 0, which is also default(_TPM_ORD_CMD), so a field of this type that was
            /// never assigned reads back as TPM_MAIN.
            /// </summary>
            TPM_MAIN = 0x0,
            /// <summary>
            /// ITPM_VENDOR_ORDINAL, TPM_VENDOR_COMMAND and VEN_ORD_TEST all equal 0x20000000. They
            /// compare equal, ToString on that value returns one of the three names with no defined
            /// choice, and a switch cannot hold case labels for two of them.
            /// </summary>
            ITPM_VENDOR_ORDINAL = 0x20000000,

            //the following are vendor specific ordinals
            VEN_ORD_CALRINO_ResetMonotonicCtrs = 0x20000010,  // This command resets the monotonic counters if called in specific platform state
            /// <summary>
            /// With ResetMonotonicCtrs at 0x20000010, this starts a second vendor block and leaves
            /// 0x2000000B to 0x2000000F without names.
            /// </summary>
            VEN_ORD_CALRINO_DeleteEK = 0x20000011,            // This command overwrites the EK field in the persistent state backup data with 0
        }
    }
}
