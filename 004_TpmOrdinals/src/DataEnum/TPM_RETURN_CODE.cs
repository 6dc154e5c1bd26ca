/*
 * Defines the numeric result codes a TPM response can carry, as uint enum members built from three
 * public base constants. Every member is an offset from one of those bases, so a raw code can be
 * cast to _TPM_RETURN_CODE to get its name. TPM_VENDOR_ERROR is used by no member here. It is the
 * value TPM_ORD_GEN_RESP stores as its return code before a real one is set.
 */
namespace TpmOrdinals.DataEnum
{
   public class TPM_RETURN_CODE
   {
      /// <summary>
      /// Zero, so each TPM_BASE + n member equals n itself. For example, TPM_BAD_ORDINAL is 0 + 10
      /// = 10 (0x0A) and TPM_SUCCESS is 0.
      /// </summary>
      public const uint TPM_BASE = 0x00000000;
      /// <summary>
      /// Bit 0x400 (1024). TPM_ORD_GEN_RESP stores it as the return code of a new response, so a
      /// response that was never filled does not read as TPM_SUCCESS.
      /// </summary>
      public const uint TPM_VENDOR_ERROR = 0x00000400;
      /// <summary>
      /// Bit 0x800 (2048) marks the non-fatal codes. Every code built on TPM_BASE lies between 0
      /// and 206, below 2048, so this bit alone separates the two groups.
      /// </summary>
      public const uint TPM_NON_FATAL = 0x00000800;
      /// <summary>
      /// Backed by uint, so members cast to and from the 32-bit _returnCode field of
      /// TPM_ORD_GEN_RESP without loss.
      /// </summary>
      public enum _TPM_RETURN_CODE : uint
      {
         /// <summary>
         /// The only member with value 0. This is why a fresh response starts at a non-zero code
         /// instead.
         /// </summary>
         TPM_SUCCESS = TPM_BASE + 0,
	      TPM_AUTHFAIL = TPM_BASE + 1,
	      TPM_BADINDEX = TPM_BASE + 2,
	      TPM_BAD_PARAMETER = TPM_BASE + 3,
	      TPM_AUDITFAILURE = TPM_BASE + 4,
	      TPM_CLEAR_DISABLED = TPM_BASE + 5,
	      TPM_DEACTIVATED = TPM_BASE + 6,
	      TPM_DISABLED = TPM_BASE + 7,
	      TPM_DISABLED_CMD = TPM_BASE + 8,
	      TPM_FAIL = TPM_BASE + 9,
	      TPM_BAD_ORDINAL = TPM_BASE + 10,
	      TPM_INSTALL_DISABLED = TPM_BASE + 11,
	      TPM_INVALID_KEYHANDLE = TPM_BASE + 12,
	      TPM_KEYNOTFOUND = TPM_BASE + 13,
	      TPM_INAPPROPRIATE_ENC = TPM_BASE + 14,
	      TPM_MIGRATEFAIL = TPM_BASE + 15,
	      TPM_INVALID_PCR_INFO = TPM_BASE + 16,
	      TPM_NOSPACE = TPM_BASE + 17,
	      TPM_NOSRK = TPM_BASE + 18,
	      TPM_NOTSEALED_BLOB = TPM_BASE + 19,
	      TPM_OWNER_SET = TPM_BASE + 20,
	      TPM_RESOURCES = TPM_BASE + 21,
	      TPM_SHORTRANDOM = TPM_BASE + 22,
	      TPM_SIZE = TPM_BASE + 23,
	      TPM_WRONGPCRVAL = TPM_BASE + 24,
	      TPM_BAD_PARAM_SIZE = TPM_BASE + 25,
	      TPM_SHA_THREAD = TPM_BASE + 26,
	      TPM_SHA_ERROR = TPM_BASE + 27,
	      TPM_FAILEDSELFTEST = TPM_BASE + 28,
	      TPM_AUTH2FAIL = TPM_BASE + 29,
	      TPM_BADTAG = TPM_BASE + 30,
	      TPM_IOERROR = TPM_BASE + 31,
	      TPM_ENCRYPT_ERROR = TPM_BASE + 32,
	      TPM_DECRYPT_ERROR = TPM_BASE + 33,
	      TPM_INVALID_AUTHHANDLE = TPM_BASE + 34,
	      TPM_NO_ENDORSEMENT = TPM_BASE + 35,
	      TPM_INVALID_KEYUSAGE = TPM_BASE + 36,
	      TPM_WRONG_ENTITYTYPE = TPM_BASE + 37,
	      TPM_INVALID_POSTINIT = TPM_BASE + 38,
	      TPM_INAPPROPRIATE_SIG = TPM_BASE + 39,
	      TPM_BAD_KEY_PROPERTY = TPM_BASE + 40,
	      TPM_BAD_MIGRATION = TPM_BASE + 41,
	      TPM_BAD_SCHEME = TPM_BASE + 42,
	      TPM_BAD_DATASIZE = TPM_BASE + 43,
	      TPM_BAD_MODE = TPM_BASE + 44,
	      TPM_BAD_PRESENCE = TPM_BASE + 45,
	      TPM_BAD_VERSION = TPM_BASE + 46,
	      TPM_NO_WRAP_TRANSPORT = TPM_BASE + 47,
	      TPM_AUDITFAIL_UNSUCCESSFUL = TPM_BASE + 48,
	      TPM_AUDITFAIL_SUCCESSFUL = TPM_BASE + 49,
	      TPM_NOTRESETABLE = TPM_BASE + 50,
	      TPM_NOTLOCAL = TPM_BASE + 51,
	      TPM_BAD_TYPE = TPM_BASE + 52,
	      TPM_INVALID_RESOURCE = TPM_BASE + 53,
	      TPM_NOTFIPS = TPM_BASE + 54,
	      TPM_INVALID_FAMILY = TPM_BASE + 55,
	      TPM_NO_NV_PERMISSION = TPM_BASE + 56,
	      TPM_REQUIRES_SIGN = TPM_BASE + 57,
	      TPM_KEY_NOTSUPPORTED = TPM_BASE + 58,
	      TPM_AUTH_CONFLICT = TPM_BASE + 59,
	      TPM_AREA_LOCKED = TPM_BASE + 60,
	      TPM_BAD_LOCALITY = TPM_BASE + 61,
	      TPM_READ_ONLY = TPM_BASE + 62,
	      TPM_PER_NOWRITE = TPM_BASE + 63,
	      TPM_FAMILYCOUNT = TPM_BASE + 64,
	      TPM_WRITE_LOCKED = TPM_BASE + 65,
	      TPM_BAD_ATTRIBUTES = TPM_BASE + 66,
	      TPM_INVALID_STRUCTURE = TPM_BASE + 67,
	      TPM_KEY_OWNER_CONTROL = TPM_BASE + 68,
	      TPM_BAD_COUNTER = TPM_BASE + 69,
	      TPM_NOT_FULLWRITE = TPM_BASE + 70,
	      TPM_CONTEXT_GAP = TPM_BASE + 71,
	      TPM_MAXNVWRITES = TPM_BASE + 72,
	      TPM_NOOPERATOR = TPM_BASE + 73,
	      TPM_RESOURCEMISSING = TPM_BASE + 74,
	      TPM_DELEGATE_LOCK = TPM_BASE + 75,
	      TPM_DELEGATE_FAMILY = TPM_BASE + 76,
	      TPM_DELEGATE_ADMIN = TPM_BASE + 77,
	      TPM_TRANSPORT_NOTEXCLUSIVE = TPM_BASE + 78,
	      TPM_OWNER_CONTROL = TPM_BASE + 79,
	      TPM_DAA_RESOURCES = TPM_BASE + 80,
	      TPM_DAA_INPUT_DATA0 = TPM_BASE + 81,
	      TPM_DAA_INPUT_DATA1 = TPM_BASE + 82,
	      TPM_DAA_ISSUER_SETTINGS = TPM_BASE + 83,
	      TPM_DAA_TPM_SETTINGS = TPM_BASE + 84,
	      TPM_DAA_STAGE = TPM_BASE + 85,
	      TPM_DAA_ISSUER_VALIDITY = TPM_BASE + 86,
	      TPM_DAA_WRONG_W = TPM_BASE + 87,
	      TPM_BAD_HANDLE = TPM_BASE + 88,
	      TPM_BAD_DELEGATE = TPM_BASE + 89,
	      TPM_BADCONTEXT = TPM_BASE + 90,
	      TPM_TOOMANYCONTEXTS = TPM_BASE + 91,
	      TPM_MA_TICKET_SIGNATURE = TPM_BASE + 92,
	      TPM_MA_DESTINATION = TPM_BASE + 93,
	      TPM_MA_SOURCE = TPM_BASE + 94,
	      TPM_MA_AUTHORITY = TPM_BASE + 95,

	      TPM_PERMANENTEK = TPM_BASE + 97,
	      TPM_BAD_SIGNATURE = TPM_BASE + 98,
	      TPM_NOCONTEXTSPACE = TPM_BASE + 99,

	      /// <summary>
	      /// Non-fatal codes count up from 0x800: TPM_RETRY is 0x800, TPM_NEEDS_SELFTEST is 0x801,
	      /// TPM_DOING_SELFTEST is 0x802 and TPM_DEFEND_LOCK_RUNNING is 0x803.
	      /// </summary>
	      TPM_RETRY = TPM_NON_FATAL + 0,
	      TPM_NEEDS_SELFTEST = TPM_NON_FATAL + 1,
	      TPM_DOING_SELFTEST = TPM_NON_FATAL + 2,
	      TPM_DEFEND_LOCK_RUNNING = TPM_NON_FATAL + 3,

	      /// <summary>
	      /// These codes also build on TPM_BASE, with offsets 201 to 206, so they carry neither the
	      /// vendor bit nor the non-fatal bit. For example, STATUS_IPP_CORRUPTED_KEY is 202 (0xCA).
	      /// </summary>
	      STATUS_IPP_INTERNAL_ERROR = TPM_BASE + 201,
	      STATUS_IPP_CORRUPTED_KEY = TPM_BASE + 202,
	      STATUS_IPP_DATA_NOT_ALIGNED = TPM_BASE + 203,
	      STATUS_IPP_OPERATION_ABORTED = TPM_BASE + 204,
	      STATUS_IPP_CACHE_CONVERTION_FAILED = TPM_BASE + 205,
	      STATUS_IPP_EXPONENT_CHANGED = TPM_BASE + 206
}
}
}
