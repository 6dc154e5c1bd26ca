namespace TPMConfig.TpmHim
{
    /// <summary>
    /// Locality definition used as Driver selector.
    /// </summary>    
    public class Locality
    {
        /// <summary>
        /// HIM Locality.
        /// </summary>
        public enum TPM_HIM_Locality
        {
            /// <summary>
            /// The values run 0 to 4 in order, so (int)LocalityN equals N.
            /// </summary>
            Locality0 = 0,
            Locality1,
            Locality2,
            Locality3,
            Locality4
        };
    }
}
