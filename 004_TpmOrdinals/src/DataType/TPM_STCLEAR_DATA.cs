namespace TpmOrdinals.DataType
{
    public class TPM_STCLEAR_DATA
    {
        /// <summary>
        /// No member has the value 0, so a default-initialized value of this enum prints as the
        /// bare number 0.
        /// </summary>
        public enum _TPM_STCLEAR_DATA : uint
        {
            TPM_SD_CONTEXTNONCEKEY = 1,  // Saved STClear context nonce
            TPM_SD_COUNTID = 2,          // current state of counter and dependency
            TPM_SD_OWNERREFERENCE = 3,   // A reference used to associate specific owner data
            TPM_SD_DISABLERESETLOCK = 4,
            TPM_SD_PCR = 5,              // pcr values
            TPM_SD_DEFERREDPHYSICALPRESENCE = 6, // bit vector representing a TPM-defined operation
        }
    }
}
