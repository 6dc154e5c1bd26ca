namespace TpmOrdinals.DataType
{
    /// <summary>
    /// TPM_LOCALITY 
    /// Definition of Locality
    /// </summary>
    public class TPM_LOCALITY
    {
        public TPM_LOCALITY(){}
        /// <summary>
        /// _TPM_LOCALITY - TPM_LOCALITY
        /// </summary>
        public enum _TPM_LOCALITY : uint
        {
            /// <summary>
            /// Dynamic CRTM
            /// </summary>
            TPM_LOC_FOUR  = 4,
            /// <summary>
            /// Control TPM_PCR_ATTRIBUTES
            /// </summary>
            TPM_LOC_THREE = 3,
            /// <summary>
            /// Trusted OS
            /// </summary>
            TPM_LOC_TWO   = 2,
            /// <summary>
            /// Host processor non-security aware
            /// </summary>
            TPM_LOC_ONE   = 1,
            /// <summary>
            /// Host processor defined by existing TCPA PC specifications
            /// </summary>
            TPM_LOC_ZERO  = 0
        }
    }
}
