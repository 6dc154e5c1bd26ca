namespace TpmOrdinals.DataType
{
  public class TPM_DA_ACTION
  {
    /// <summary>
    /// Values are single bits, so several actions can be combined in one mask.
    /// </summary>
    public enum _TPM_DA_ACTION : uint
    {
      /// <summary>
      /// Enters failure mode; a self-test failure does the same.
      /// </summary>
      TPM_DA_ACTION_FAILURE_MODE = 0x00000008, // Enter failure mode. A Self-Test failure will cause failure mode as well
      TPM_DA_ACTION_DEACTIVATE = 0x00000004,   // Deactivate all subsystems until the next TPM_ForceClear or physical presence assertion
      TPM_DA_ACTION_DISABLE = 0x00000002,      // Disable execution all subsystems until the next TPM_ForceClear or physical presence assertion
      /// <summary>
      /// Performs a TPM_SaveState followed by TPM_Startup(ST_CLEAR).
      /// </summary>
      TPM_DA_ACTION_TIMEOUT = 0x00000001       // Perform a TPM_SaveState and TPM_Startup(ST_CLEAR)
    }
  }
}
