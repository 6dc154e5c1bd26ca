/*
 * Numbers the authorization protocols 1 through 7. TPM_ChangeAuthOwnerReq defaults its protocol to
 * TPM_PID_ADCP (4).
 */
namespace TpmOrdinals.DataType
{
   public class TPM_PROTOCOL_ID
   {
      public enum _TPM_PROTOCOL_ID : ushort
      {
         TPM_PID_OIAP = 0x0001,
	      TPM_PID_OSAP = 0x0002,
	      TPM_PID_ADIP = 0x0003,
	      TPM_PID_ADCP = 0x0004,
	      TPM_PID_OWNER = 0x0005,
         TPM_PID_DSAP = 0x0006,
         TPM_PID_TRANSPORT =0x0007
      }
   }
   
}
