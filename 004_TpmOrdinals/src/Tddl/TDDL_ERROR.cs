/*
 * Defines the numeric status codes for the TSS and TDDL layers as one uint enum, plus the origin
 * ranges and a mask that go with them. Each code is a base plus an offset. TSS codes start from
 * TSS_E_BASE, which is 0. TDDL codes start from 0x1000, the TDDL origin value, so the top nibble
 * of the low 16 bits tells the layer. The ERRONEOUS group repeats the TDDL offsets on base 0.
 */
namespace TpmOrdinals.Tddl
{
   public class TDDL_ERROR
   {
      /// <summary>
      /// Members may refer to later members, as TSS_E_BASE does with TSS_SUCCESS; the compiler
      /// resolves them because there is no cycle. Several names share a value: TSS_E_FAIL and
      /// TDDL_E_ERRONEOUS_FAIL are both 2. For such a value, Enum.ToString or Enum.GetName may give
      /// either name.
      /// </summary>
      public enum _TDDL_ERROR : uint
      {
         // TSS
         TSS_E_BASE = TSS_SUCCESS,
         /// <summary>
         /// The TPM origin is 0, so TSS_SUCCESS, and with it TSS_E_BASE, is 0.
         /// </summary>
         TSS_SUCCESS = ((uint)(_TSS_ORIGIN.TPM) | 0x000),
         TSS_E_FAIL = (TSS_E_BASE + 2),
         TSS_E_BAD_PARAMETER = (TSS_E_BASE + 3),
         TSS_E_INTERNAL_ERROR = (TSS_E_BASE + 4),
         TSS_E_OUTOFMEMORY = (TSS_E_BASE + 5),
         TSS_E_NOTIMPL = (TSS_E_BASE + 6),
         TSS_E_KEY_ALREADY_REGISTERED = (TSS_E_BASE + 8),
         TSS_E_TPM_UNEXPECTED = (TSS_E_BASE + 0x10),
         TSS_E_COMM_FAILURE = (TSS_E_BASE + 0x11),
         TSS_E_TIMEOUT = (TSS_E_BASE + 0x12),
         /// <summary>
         /// Some offsets are written in decimal but fill the hex run: 20 is 0x14, 22 is 0x16, 260
         /// is 0x104, 270 is 0x10E, 280 is 0x118, 290 is 0x122, 310 is 0x136 and 320 is 0x140.
         /// </summary>
         TSS_E_TPM_UNSUPPORTED_FEATURE = (TSS_E_BASE + 20),
         TSS_E_CANCELED = (TSS_E_BASE + 22),
         TSS_E_PS_KEY_NOTFOUND = (TSS_E_BASE + 0x20),
         TSS_E_PS_KEY_EXISTS = (TSS_E_BASE + 0x21),
         TSS_E_PS_BAD_KEY_STATE = (TSS_E_BASE + 0x22),
         TSS_E_INVALID_OBJECT_TYPE = (TSS_E_BASE + 0x101),
         TSS_E_NO_CONNECTION = (TSS_E_BASE + 0x102),
         TSS_E_CONNECTION_FAILED = (TSS_E_BASE + 0x103),
         TSS_E_CONNECTION_BROKEN = (TSS_E_BASE + 260),
         TSS_E_HASH_INVALID_ALG = (TSS_E_BASE + 0x105),
         TSS_E_HASH_INVALID_LENGTH = (TSS_E_BASE + 0x106),
         TSS_E_HASH_NO_DATA = (TSS_E_BASE + 0x107),
         TSS_E_INVALID_ATTRIB_FLAG = (TSS_E_BASE + 0x109),
         TSS_E_INVALID_ATTRIB_SUBFLAG = (TSS_E_BASE + 0x10a),
         TSS_E_INVALID_ATTRIB_DATA = (TSS_E_BASE + 0x10b),
         TSS_E_INVALID_OBJECT_INIT_FLAG = (TSS_E_BASE + 0x10c),
         /// <summary>
         /// An alias of the line above, with the same value 0x10C.
         /// </summary>
         TSS_E_INVALID_OBJECT_INITFLAG = TSS_E_INVALID_OBJECT_INIT_FLAG,
         TSS_E_NO_PCRS_SET = (TSS_E_BASE + 0x10d),
         TSS_E_KEY_NOT_LOADED = (TSS_E_BASE + 270),
         TSS_E_KEY_NOT_SET = (TSS_E_BASE + 0x10f),
         TSS_E_VALIDATION_FAILED = (TSS_E_BASE + 0x110),
         TSS_E_TSP_AUTHREQUIRED = (TSS_E_BASE + 0x111),
         TSS_E_TSP_AUTH2REQUIRED = (TSS_E_BASE + 0x112),
         TSS_E_TSP_AUTHFAIL = (TSS_E_BASE + 0x113),
         TSS_E_TSP_AUTH2FAIL = (TSS_E_BASE + 0x114),
         TSS_E_KEY_NO_MIGRATION_POLICY = (TSS_E_BASE + 0x115),
         TSS_E_POLICY_NO_SECRET = (TSS_E_BASE + 0x116),
         TSS_E_INVALID_OBJ_ACCESS = (TSS_E_BASE + 0x117),
         TSS_E_INVALID_ENCSCHEME = (TSS_E_BASE + 280),
         TSS_E_INVALID_SIGSCHEME = (TSS_E_BASE + 0x119),
         TSS_E_ENC_INVALID_LENGTH = (TSS_E_BASE + 0x120),
         TSS_E_ENC_NO_DATA = (TSS_E_BASE + 0x121),
         TSS_E_ENC_INVALID_TYPE = (TSS_E_BASE + 290),
         TSS_E_INVALID_KEYUSAGE = (TSS_E_BASE + 0x123),
         TSS_E_VERIFICATION_FAILED = (TSS_E_BASE + 0x124),
         TSS_E_HASH_NO_IDENTIFIER = (TSS_E_BASE + 0x125),
         TSS_E_INVALID_HANDLE = (TSS_E_BASE + 0x126),
         TSS_E_SILENT_CONTEXT = (TSS_E_BASE + 0x127),
         TSS_E_EK_CHECKSUM = (TSS_E_BASE + 0x128),
         TSS_E_DELEGATION_NOTSET = (TSS_E_BASE + 0x129),
         TSS_E_DELFAMILY_NOTFOUND = (TSS_E_BASE + 0x130),
         TSS_E_DELFAMILY_ROWEXISTS = (TSS_E_BASE + 0x131),
         TSS_E_VERSION_MISMATCH = (TSS_E_BASE + 0x132),
         TSS_E_DAA_AR_DECRYPTION_ERROR = (TSS_E_BASE + 0x133),
         TSS_E_DAA_AUTHENTICATION_ERROR = (TSS_E_BASE + 0x134),
         TSS_E_DAA_CHALLENGE_RESPONSE_ERROR = (TSS_E_BASE + 0x135),
         TSS_E_DAA_CREDENTIAL_PROOF_ERROR = (TSS_E_BASE + 310),
         TSS_E_DAA_CREDENTIAL_REQUEST_PROOF_ERROR = (TSS_E_BASE + 0x137),
         TSS_E_DAA_ISSUER_KEY_ERROR = (TSS_E_BASE + 0x138),
         TSS_E_DAA_PSEUDONYM_ERROR = (TSS_E_BASE + 0x139),
         TSS_E_INVALID_RESOURCE = (TSS_E_BASE + 0x13a),
         TSS_E_NV_AREA_EXIST = (TSS_E_BASE + 0x13b),
         TSS_E_NV_AREA_NOT_EXIST = (TSS_E_BASE + 0x13c),
         TSS_E_TSP_TRANS_AUTHFAIL = (TSS_E_BASE + 0x13d),
         TSS_E_TSP_TRANS_AUTHREQUIRED = (TSS_E_BASE + 0x13e),
         TSS_E_TSP_TRANS_NOTEXCLUSIVE = (TSS_E_BASE + 0x13f),
         TSS_E_TSP_TRANS_FAIL = (TSS_E_BASE + 320),
         TSS_E_TSP_TRANS_NO_PUBKEY = (TSS_E_BASE + 0x141),
         TSS_E_NO_ACTIVE_COUNTER = (TSS_E_BASE + 0x142),

         // TDDL
         TDDL_SUCCESS = TSS_SUCCESS,
         /// <summary>
         /// 0 + 0x1000 gives 0x1000, equal to _TSS_ORIGIN.TDDL; TDDL_E_FAIL is then 0x1002 and
         /// TDDL_E_BADTAG is 0x1088.
         /// </summary>
         TDDL_E_BASE = TSS_E_BASE + 0x1000,
         TDDL_E_FAIL = TDDL_E_BASE + 0x0002,
         TDDL_E_BAD_PARAMETER = TDDL_E_BASE + 0x0003,
         TDDL_E_OUTOFMEMORY = TDDL_E_BASE + 0x0005,
         TDDL_E_TIMEOUT = TDDL_E_BASE + 0x0012,
         TDDL_E_ALREADY_OPENED = TDDL_E_BASE + 0x0081,
         TDDL_E_ALREADY_CLOSED = TDDL_E_BASE + 0x0082,
         TDDL_E_INSUFFICIENT_BUFFER = TDDL_E_BASE + 0x0083,
         TDDL_E_COMMAND_COMPLETED = TDDL_E_BASE + 0x0084,
         TDDL_E_COMMAND_ABORTED = TDDL_E_BASE + 0x0085,
         TDDL_E_IOERROR = TDDL_E_BASE + 0x0087,
         TDDL_E_BADTAG = TDDL_E_BASE + 0x0088,
         TDDL_E_COMPONENT_NOT_FOUND = TDDL_E_BASE + 0x0089,

         /// <summary>
         /// This base is 0, not 0x1000, so each ERRONEOUS code is its TDDL counterpart without the
         /// origin bits: TDDL_E_ERRONEOUS_IOERROR is 0x87 against 0x1087. The low ones, 2, 3, 5 and
         /// 0x12, equal TSS_E_FAIL, TSS_E_BAD_PARAMETER, TSS_E_OUTOFMEMORY and TSS_E_TIMEOUT.
         /// </summary>
         TDDL_E_ERRONEOUS_BASE = TSS_SUCCESS,
         TDDL_E_ERRONEOUS_FAIL = (TDDL_E_ERRONEOUS_BASE + 2),
         TDDL_E_ERRONEOUS_BAD_PARAMETER = (TDDL_E_ERRONEOUS_BASE + 3),
         TDDL_E_ERRONEOUS_OUTOFMEMORY = (TDDL_E_ERRONEOUS_BASE + 5),
         TDDL_E_ERRONEOUS_TIMEOUT = (TDDL_E_ERRONEOUS_BASE + 0x12),
         TDDL_E_ERRONEOUS_ALREADY_OPENED = (TDDL_E_ERRONEOUS_BASE + 0x81),
         TDDL_E_ERRONEOUS_ALREADY_CLOSED = (TDDL_E_ERRONEOUS_BASE + 0x82),
         TDDL_E_ERRONEOUS_INSUFFICIENT_BUFFER = (TDDL_E_ERRONEOUS_BASE + 0x83),
         TDDL_E_ERRONEOUS_COMMAND_COMPLETED = (TDDL_E_ERRONEOUS_BASE + 0x84),
         TDDL_E_ERRONEOUS_COMMAND_ABORTED = (TDDL_E_ERRONEOUS_BASE + 0x85),
         TDDL_E_ERRONEOUS_IOERROR = (TDDL_E_ERRONEOUS_BASE + 0x87),
         TDDL_E_ERRONEOUS_BADTAG = (TDDL_E_ERRONEOUS_BASE + 0x88),
         TDDL_E_ERRONEOUS_COMPONENT_NOT_FOUND = (TDDL_E_ERRONEOUS_BASE + 0x89),
      }

      /// <summary>
      /// An AND with this keeps the low 16 bits, which still include the origin nibble: 0x1002
      /// &amp; 0xFFFF stays 0x1002.
      /// </summary>
      public const uint TDDL_E_MASK = 0x0000FFFF;

      public enum _TSS_ORIGIN : uint
      {
         /// <summary>
         /// An AND with MASK gives the origin: 0x1002 &amp; 0xF000 is 0x1000, which is TDDL, and
         /// 0x0012 &amp; 0xF000 is 0, which is TPM.
         /// </summary>
         MASK = 0xF000,
         TPM = 0x0000,
         TDDL = 0x1000,
         TCS = 0x2000,
         TSP = 0x3000,
      };
   }
}
