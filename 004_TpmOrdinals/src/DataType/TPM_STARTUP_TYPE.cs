/*
 * Gives the three startup types the ushort values 1, 2 and 3.
 */
namespace TpmOrdinals.DataType
{
   public class TPM_STARTUP_TYPE
   {
      public enum _TPM_STARTUP_TYPE : ushort
      {
         TPM_ST_CLEAR = 0x0001,
         TPM_ST_STATE = 0x0002,
         TPM_ST_DEACTIVATED = 0x003
      }
   }
   
}
