/*
 * Static helpers turn raw TPM field values into display strings for the ordinal and structure
 * classes' ToString output. Most cast the number to an enum from DataEnum and append uppercase hex
 * zero-padded to the field's width. Bit-field helpers test one mask per flag and join the names of
 * the set bits. The flag dumps shift a single-bit mask upward and print one "name = True/False"
 * line per bit. Every line break is the NEW_LINE string, an HTML break tag, so the text shows
 * separate lines only where HTML is rendered.
 */
using System;
using System.Collections.Generic;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Utils
{
    /// <summary>
    /// 公共接口
    /// </summary>
    public class Common
    {
        /// <summary>
        /// This is a mutable public static field, not a constant, so assigning it changes the line
        /// breaks of every helper here and of every ToString that appends it.
        /// </summary>
        public static string NEW_LINE = "<br>";

        /// <summary>
        /// Always yields two words joined by " + ": Enabled or Disabled from the family-enabled
        /// bit, then Locked or Unlocked from the admin-lock bit. For example, only the enabled bit
        /// set gives "Enabled + Unlocked".
        /// </summary>
        public static string FamilyFlagsOutput(UInt32 flags)
        {
            string str = string.Empty;
            if((flags & TPM_CONSTANT.TPM_FAMFLAG_ENABLED_BIT) != 0)
            {
                str += "Enabled + ";
            }
            else
            {
                str += "Disabled + ";
            }

            if ((flags & TPM_CONSTANT.TPM_DELEGATE_ADMIN_LOCK_BIT) != 0)
            {
                str += "Locked";
            }
            else
            {
                str += "Unlocked";
            }

            return str;
        }

        /// <summary>
        /// delegateType selects the owner or the key permission enum, and each member whose bits
        /// overlap permissionsValue is listed on its own line. Any other delegateType lists nothing
        /// and returns only the hex part.
        /// </summary>
        public static string DelegatePermissionsOutput(UInt32 delegateType, UInt32 permissionsValue)
        {
            string s = string.Empty;
            string output = string.Empty;
            if (delegateType == TPM_CONSTANT.TPM_DEL_OWNER_BITS)
            {
                foreach (TPM_OWNER_PERMISSION_SETTING._TPM_OWNER_PERMISSION_SETTING item in Enum.GetValues(typeof(TPM_OWNER_PERMISSION_SETTING._TPM_OWNER_PERMISSION_SETTING)))
                {
                    // A member matches when any of its bits overlap the value, so a zero-valued
                    // member never matches and a multi-bit member matches on a partial overlap.
                    if ((permissionsValue & (Convert.ToUInt32(item))) != 0)
                    {
                        // Remove(4, 9) cuts characters 4 through 12 out of the member name. A name
                        // shorter than 13 characters would make Remove throw
                        // ArgumentOutOfRangeException.
                        output = item.ToString().Remove(4, 9);

                        s += output;
                        s += NEW_LINE;
                    }
                }
            }
            else if (delegateType == TPM_CONSTANT.TPM_DEL_KEY_BITS)
            {
                foreach (TPM_KEY_PERMISSION_SETTING._TPM_KEY_PERMISSION_SETTING item in Enum.GetValues(typeof(TPM_KEY_PERMISSION_SETTING._TPM_KEY_PERMISSION_SETTING)))
                {
                    if ((permissionsValue & (Convert.ToUInt32(item))) != 0)
                    {
                        // Same trimming as the owner branch but cutting 13 characters from index
                        // 4, so every key permission name must be at least 17 characters long.
                        output = item.ToString().Remove(4, 13);

                        s += output;
                        s += NEW_LINE;
                    }
                }
            }

            // The hex comes first and the names follow it. For example, 5 gives " (0x00000005) "
            // followed by the matched names.
            string _hex = permissionsValue.ToString("X").PadLeft(8, '0');
            return (" (0x" + _hex + ") " + s);
        }

        /// <summary>
        /// A value that is neither delegate type gets an empty name, so the result starts directly
        /// with " (0x".
        /// </summary>
        public static string DelegateTypeOutput(UInt32 Value)
        {
            string output = string.Empty;

            if (Value == TPM_CONSTANT.TPM_DEL_OWNER_BITS)
            {
                output = "TPM_DEL_OWNER_BITS";
            }
            else if (Value == TPM_CONSTANT.TPM_DEL_KEY_BITS)
            {
                output = "TPM_DEL_KEY_BITS";
            }

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string MigrationTypeOutput(UInt16 Value)
        {
            // The cast never checks range. Unless the enum is marked [Flags], a value with no
            // matching member prints as its decimal number before the hex.
            TPM_MIGRATE_SCHEME._TPM_MIGRATE_SCHEME output = (TPM_MIGRATE_SCHEME._TPM_MIGRATE_SCHEME)Value;

            // Four hex digits match the 16-bit input. The UInt32 helpers pad to eight digits and
            // the byte helpers to two.
            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        /// <summary>
        /// Each member whose bits overlap Value is listed with a trailing space. As in the
        /// permissions helper, the hex precedes the names.
        /// </summary>
        public static string CmkDelegateOutout(UInt32 Value)
        {
            string s = string.Empty;

            foreach (TPM_CMK_DELEGATE._TPM_CMK_DELEGATE item in Enum.GetValues(typeof(TPM_CMK_DELEGATE._TPM_CMK_DELEGATE)))
            {
                if ((Value & (Convert.ToUInt32(item))) != 0)
                {
                    s += item.ToString() + " ";
                }
            }

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (" (0x" + _hex + ") " + s);
        }

        public static string PayloadTypeOutput(UInt16 Value)
        {
            TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE output = (TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string KeyHandleOutput(UInt32 Value)
        {
            // Formats a key handle through the reserved-handle enum, so an ordinary loaded key
            // handle, having no member, appears in the text only as numbers.
            TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES output = (TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES)Value;

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string ResourceTypeOutput(UInt32 Value)
        {
            TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE output = (TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE)Value;

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string TransportAttributesOutput(UInt32 Value)
        {
            string s = string.Empty;

            // Convert.ToBoolean on a UInt32 is true for any nonzero result. The bits are tested in
            // the order 0x2, 0x1, 0x4, so LOG is listed before ENCRYPT, and any other set bit
            // appears only in the hex. For example, 0x3 gives "TPM_TRANSPORT_LOG,
            // TPM_TRANSPORT_ENCRYPT,  (0x00000003)".
            if (Convert.ToBoolean(Value & 0x00000002))
                s += "TPM_TRANSPORT_LOG" + ", ";
            if (Convert.ToBoolean(Value & 0x00000001))
                s += "TPM_TRANSPORT_ENCRYPT" + ", ";
            if (Convert.ToBoolean(Value & 0x00000004))
                s += "TPM_TRANSPORT_EXCLUSIVE" + ", ";

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (s + " (0x" + _hex + ")");
        }

        public static string GetCapabilityAreaOutput(UInt32 Value)
        {
            // GetCapabilityAreaOutput and SetCapabilityAreaOutput name the same number through two
            // different enums nested in TPM_CAPABILITY_AREA. Calling the wrong one can print a
            // different name for the same value.
            TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA output = (TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA)Value;

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string SetCapabilityAreaOutput(UInt32 Value)
        {
            TPM_CAPABILITY_AREA._TPM_SET_CAPABILITY_AREA output = (TPM_CAPABILITY_AREA._TPM_SET_CAPABILITY_AREA)Value;

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string StartupTypeOutput(UInt16 Value)
        {
            TPM_STARTUP_TYPE._TPM_STARTUP_TYPE output = (TPM_STARTUP_TYPE._TPM_STARTUP_TYPE)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string ReturnCodeOutput(UInt32 Value)
        {
            TPM_RETURN_CODE._TPM_RETURN_CODE output = (TPM_RETURN_CODE._TPM_RETURN_CODE)Value;

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string AlgorithmIdOutput(UInt32 Value)
        {
            TPM_ALGORITHM_ID._TPM_ALGORITHM_ID output = (TPM_ALGORITHM_ID._TPM_ALGORITHM_ID)Value;

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string ProtocolIdOutput(UInt16 Value)
        {
            TPM_PROTOCOL_ID._TPM_PROTOCOL_ID output = (TPM_PROTOCOL_ID._TPM_PROTOCOL_ID)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string PhysicalPresenceOutput(UInt16 Value)
        {
            TPM_PHYSICAL_PRESENCE._TPM_PHYSICAL_PRESENCE output = (TPM_PHYSICAL_PRESENCE._TPM_PHYSICAL_PRESENCE)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string KeyUsageOutput(UInt16 Value)
        {
            TPM_KEY_USAGE._TPM_KEY_USAGE output = (TPM_KEY_USAGE._TPM_KEY_USAGE)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string KeyFlagsOutput(UInt32 Value)
        {
            string s = string.Empty;

            // Bit 0x4 is always reported one way or the other: clear gives isNonVolatile and set
            // gives isVolatile, so every result names one of the two. For example, 0x6 gives
            // "isVolatile, Migratable,  (0x00000006)".
            if (!Convert.ToBoolean(Value & 0x00000004))
                s += "isNonVolatile, ";
            if (Convert.ToBoolean(Value & 0x00000004))
                s += "isVolatile, ";
            if (Convert.ToBoolean(Value & 0x00000002))
                s += "Migratable, ";
            if (Convert.ToBoolean(Value & 0x00000010))
                s += "MigrateAuthority, ";
            if (Convert.ToBoolean(Value & 0x00000008))
                s += "PcrIgnoredOnRead, ";
            // Redirection ends in a space rather than ", ", so when it is the last name set there
            // is no trailing comma before the hex.
            if (Convert.ToBoolean(Value & 0x00000001))
                s += "Redirection ";

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (s + " (0x" + _hex + ")");
        }

        public static string AuthDataUsageOutput(byte Value)
        {
            TPM_AUTH_DATA_USAGE._TPM_AUTH_DATA_USAGE output = (TPM_AUTH_DATA_USAGE._TPM_AUTH_DATA_USAGE)Value;

            string _hex = Value.ToString("X").PadLeft(2, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string LocalitySelectionOutput(byte Value)
        {
            TPM_LOCALITY_SELECTION._TPM_LOCALITY_SELECTION output = (TPM_LOCALITY_SELECTION._TPM_LOCALITY_SELECTION)Value;

            string _hex = Value.ToString("X").PadLeft(2, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string LocalityOutput(UInt32 Value)
        {
            TPM_LOCALITY._TPM_LOCALITY output = (TPM_LOCALITY._TPM_LOCALITY)Value;

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string EntityTypeOutput(UInt16 Value)
        {
            // Two masks split the 16-bit value into an ADIP encryption part and an entity-type
            // part. Each part is named through its own enum, while the hex shows the whole,
            // unsplit value.
            UInt16 adipSchemeBits = (UInt16)(TPM_ENTITY_TYPE.TPM_ADIP_ENCRYPTION_MASK & Value);
            UInt16 entityTypeBits = (UInt16)(TPM_ENTITY_TYPE.TPM_ENTITY_TYPE_MASK & Value);

            TPM_ENTITY_TYPE._TPM_ENTITY_TYPE output = (TPM_ENTITY_TYPE._TPM_ENTITY_TYPE)entityTypeBits;
            TPM_ENTITY_TYPE._TPM_ADIP_ENCRYPTION_SCHEME schemeOut = (TPM_ENTITY_TYPE._TPM_ADIP_ENCRYPTION_SCHEME)adipSchemeBits;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " with ADIP Encryption: " + schemeOut + " (0x" + _hex + ")");
        }

        public static string OrdinalCmdOutput(UInt32 Value)
        {
            TPM_ORD_CMD._TPM_ORD_CMD output = (TPM_ORD_CMD._TPM_ORD_CMD)Value;

            string _hex = Value.ToString("X").PadLeft(8, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string StructureTagOutput(UInt16 Value)
        {
            TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG output = (TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string EncSchemeOutput(UInt16 Value)
        {
            TPM_KEY_USAGE._TPM_ENC_SCHEME output = (TPM_KEY_USAGE._TPM_ENC_SCHEME)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string SigSchemeOutput(UInt16 Value)
        {
            TPM_KEY_USAGE._TPM_SIG_SCHEME output = (TPM_KEY_USAGE._TPM_SIG_SCHEME)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        public static string TpmTagOutput(UInt16 Value)
        {
            TPM_TAG._TPM_TAG output = (TPM_TAG._TPM_TAG)Value;

            string _hex = Value.ToString("X").PadLeft(4, '0');
            return (output + " (0x" + _hex + ")");
        }

        /// <summary>
        /// The overloads differ only in hex width, which is taken from the parameter type: 2, 4, 8
        /// or 16 digits, followed by the decimal value. For example, a UInt16 of 10 gives "0x000A
        /// (10)".
        /// </summary>
        public static string ValueOutput(UInt16 Value)
        {
            string _hex = Value.ToString("X").PadLeft(4, '0');
            return ("0x" + _hex + " (" + Value + ")");
        }

        public static string ValueOutput(UInt32 Value)
        {
            string _hex = Value.ToString("X").PadLeft(8, '0');
            return ("0x" + _hex + " (" + Value + ")");
        }

        public static string ValueOutput(UInt64 Value)
        {
            string _hex = Value.ToString("X").PadLeft(16, '0');
            return ("0x" + _hex + " (" + Value + ")");
        }

        public static string ValueOutput(byte Value)
        {
            string _hex = Value.ToString("X").PadLeft(2, '0');
            return ("0x" + _hex + " (" + Value + ")");
        }

        /// <summary>
        /// Only 0x00 counts as FALSE. Any other byte, for example 0x02, prints "TRUE (0x02)".
        /// </summary>
        public static string TpmBoolOutput(byte Value)
        {
            string _hex = Value.ToString("X").PadLeft(2, '0');
            string output = string.Empty;

            if (Value == (byte)0x00)
            {
                output = "FALSE";
            }
            else
            {
                output = "TRUE";
            }

            return (output + " (0x" + _hex + ")");
        }

        public static string NonVolatileFlagsOutput(UInt32 Value)
        {
            // The mask starts at bit 0 and is shifted once before each later flag, so a label's
            // place in this sequence is its bit number: disable is bit 0, ownership bit 1, and so
            // on up to disableFullDALogicInfo at bit 19. Bits 20 to 31 are not reported. Value
            // 0x3, for example, prints disable and ownership as True and every other flag as
            // False.
            UInt32 data = 0x1;
            string output = NEW_LINE
            + "disable = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            // Removing or reordering any shift-and-append block moves every later label onto a
            // different bit.
            data <<= 1;
            output = output
            + "ownership = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "deactivated = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "readPubek = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "disableOwnerClear = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "allowMaintenance = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "physicalPresenceLifetimeLock = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "physicalPresenceHWEnable = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "physicalPresenceCMDEnable = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "CEKPUsed = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "TPMpost = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "TPMpostLock = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "FIPS = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "operator = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "enableRevokeEK = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "nvLocked = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "readSRKPub = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "tpmEstablished = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "maintenanceDone = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "disableFullDALogicInfo = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            return output;
        }

        public static string VolatileFlagsOutput(UInt32 Value)
        {
            // Same single-bit walk as the non-volatile dump, covering bits 0 to 4 only:
            // deactivated is bit 0 and bGlobalLock is bit 4. Higher bits are ignored.
            UInt32 data = 0x1;
            string output = NEW_LINE
            + "deactivated = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "disableForceClear = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "physicalPresence = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "physicalPresenceLock = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "bGlobalLock = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            return output;
        }

        public static string StartupEffectsOutput(UInt32 Value)
        {
            // Bits 0 to 3 are the four TPM_RT resource lines, at masks 0x1, 0x2, 0x4 and 0x8.
            UInt32 data = 0x1;
            string output = NEW_LINE
            + "TPM_RT_CONTEXT session (but not key) resources are initialized by TPM_Startup(ST_STATE) = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "TPM_RT_TRANS resources are initialized by TPM_Startup(ST_STATE)                         = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "TPM_RT_HASH resources are initialized by TPM_Startup(ST_STATE)                          = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "TPM_RT_AUTH resources are initialized by TPM_Startup(ST_STATE)                          = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            //Bit 4 is not used
            data <<= 1;

            // Because of the extra shift just above, this auditDigest line reads bit 5 (mask
            // 0x20). The two following lines read 0x40 and 0x80, and the DAA line reads 0x100.
            data <<= 1;
            output = output
            + "auditDigest is set to all zeros on TPM_Startup(any)                                     = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "auditDigest is set to all zeros on TPM_Startup(ST_CLEAR)                                = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "TPM_Startup has no effect on auditDigest                                                = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            data <<= 1;
            output = output
            + "TPM_RT_DAA_TPM resources are initialized by TPM_Startup(ST_STATE)                       = "
            + Convert.ToBoolean(Value & data)
            + "  "
            + NEW_LINE;

            return output;
        }

        public static string NvAttributesOutput(uint attributes)
        {
            string _output = attributes.ToString("X").PadLeft(8, '0');
            // The mask starts at the top bit, so set attributes are named from the highest bit
            // down. The loop ends after 32 shifts, when the mask becomes zero.
            uint mask = 0x80000000;
            string s = string.Empty;
            for (; mask != 0x0; mask = mask >> 1)
            {
                if ((attributes & mask) != 0)
                {
                    // Casting the single-bit mask to the attribute enum gives its member name, or
                    // the decimal number of the bit if the enum has no member for it. Each name
                    // carries a trailing ", ".
                    s = s + ((TPM_CONSTANT._NV_ATTRIBUTE)mask).ToString() + ", ";
                }
            }
            // Unlike the other helpers, the hex here has no "0x" prefix. For example, an attribute
            // value of 0x3 ends with " (00000003)".
            return (s + " (" + _output + ")");
        }
    }
}
