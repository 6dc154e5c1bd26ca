using TpmOrdinals.DataStructure;

namespace TpmUtils
{
    /// <summary>
    /// The TPM's version as the tool shows it: TPM_CAP_VERSION_INFO's fields, with the vendor
    /// specific block read as a firmware version ("N/A" when it is not 8 bytes).
    /// </summary>
    public struct TPM_VERSION_INFO
    {
        public TPM_VERSION Version;
        public ushort SpecLevel;
        public byte ErrataRev;
        public string VendorSpecificFwVersion;
        public byte[] TpmVendorID;
    }
}
