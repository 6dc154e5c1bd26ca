using System;
using System.Linq;
using System.Text;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;
using System.Runtime.InteropServices;


namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Layout uses one-byte packing in field order, and the vendor-specific array length comes from
    /// _vendorSpecificSize, so the two must agree when packing.
    /// </summary>
    [Serializable()]

    // Summary:  This structure is returned by: TPM_GetCapability. It is used to obtain manufacturer-specific information.
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi, Pack = 1)]
    public class TPM_CAP_VERSION_INFO
    {
        #region Private variables

        //Tag: Tag, structure identification, MUST be TPM_TAG_CAP_VERSION_INFO
        private ushort _tag;

        //Version: This MUST be 0x01010000.
        private TPM_VERSION _version;

        //SpecLevel: This MUST be the same value as returned in TPM_CAP_VERSION_INFO field specLevel.
        private ushort _specLevel;

        //ErrataRev: This MUST be the same value as returned in TPM_CAP_VERSION_INFO field errataRev.
        private byte _errataRev;

        //TpmVendorID[4]: Vendor ID unique to each TPM manufacturer.
        //The purpose for the vendor ID is to disambiguate the vendor specific capabilities.
        [Size(FixedSize = 4)]
        private byte[] _tpmVendorID;

        //VendorSpecificSize: The size of the vendorSpecific array.
        private ushort _vendorSpecificSize;

        /*VendorSpecific: Vendor specific data.*/
        /*A chip based implementation SHOULD use the least significant number of bytes of VendorSpecific required to
         * indicate the vendor specific version of TPM. */
        /*If the chip manufacturer uses TPM Vendor ID string to differentiate its TPM, the manufacturer SHOULD also use
         * VendorSpecific for the chip revision and/or part number.
         * Vendor specific data may include additional protocol data used to provide
        further information about TPM capabilities and behaviors. */
        [Size(VariableSize = "_vendorSpecificSize")]
        private byte[] _vendorSpecific;

        #endregion

        #region Constructors
        public TPM_CAP_VERSION_INFO()
        {
            // 0x0030 is the default tag stored here; the parsing path overwrites it with whatever
            // the chip returns.
            _tag = 0x0030;
            _version = new TPM_VERSION();
            _specLevel = 0;
            _errataRev = 0;
            _tpmVendorID = new byte[4];
            _vendorSpecificSize = 0;
            // A null vendor-specific array prints as "NULL" in ToString rather than failing.
            _vendorSpecific = null;
            }
        /// <summary>
        /// No check is made that vendorSpecificSize matches vendorSpecific.Length or that
        /// tpmVendorID holds 4 bytes; callers must keep them consistent.
        /// </summary>
        public TPM_CAP_VERSION_INFO(ushort tag, TPM_VERSION version, ushort specLevel, byte errataRev, byte[] tpmVendorID, ushort vendorSpecificSize, byte[] vendorSpecific)
        {
            _tag = tag;
            _version = version;
            _specLevel = specLevel;
            _errataRev = errataRev;
            _tpmVendorID = tpmVendorID;
            _vendorSpecificSize = vendorSpecificSize;
            _vendorSpecific = vendorSpecific;
        }
        #endregion

        #region Methods

        //Method returns a string representation of the TPM_CAP_VERSION_INFO structure.
        public override string ToString()
        {
            // The vendor ID is shown as ASCII cut at the first NUL, so a 4-byte ID padded with
            // zeros prints without the trailing control characters.
            String tpmVendorIDString = Encoding.ASCII.GetString( _tpmVendorID );
            if ( tpmVendorIDString.Contains( "\0" ) )
            {
                tpmVendorIDString = tpmVendorIDString.Substring( 0, tpmVendorIDString.IndexOf( '\0' ) );
            }
            String vendorSpecificString = "NULL";
            if (_vendorSpecific != null)
            {
                // Only the first four 16-bit words are shown as dotted numbers, so a
                // vendor-specific area of 8 bytes or more prints as a.b.c.d; shorter data still
                // prints "NULL".
                ushort[] buf = Pack.ToUInt16Array(_vendorSpecific);
                if ( buf.Length >= 4 ) vendorSpecificString = buf[0] + "." + buf[1] + "." + buf[2] + "." + buf[3];
            }
            // _tpmVendorID must be non-null here, since it is decoded as ASCII above without a
            // check.
            return "Tag: "
                    + Common.StructureTagOutput( _tag )
                    + Common.NEW_LINE
                    + "Version: "
                    + _version.ToString()
                    + "Level: "
                    + Common.ValueOutput(_specLevel)
                    + Common.NEW_LINE
                    + "Errata Version: "
                    + Common.ValueOutput( _errataRev )
                    + Common.NEW_LINE
                    + "TPM Vendor ID: "
                    + tpmVendorIDString
                    +" (" + HexEncoding.ToString( _tpmVendorID ) + ")" 
                    + Common.NEW_LINE
                    + "Vendor specific area size: "
                    + Common.ValueOutput( _vendorSpecificSize ) 
                    + Common.NEW_LINE
                    + "Vendor specific info: "
                    + vendorSpecificString
                    + Common.NEW_LINE;
        }

        #endregion
        #region Properties

        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }
        public TPM_VERSION Version
        {
            get { return _version; }
            set { _version = value; }
        }
        public ushort SpecLevel
        {
            get { return _specLevel; }
            set { _specLevel = value; }
        }
        public byte ErrataRev
        {
            get { return _errataRev; }
            set { _errataRev = value; }
        }
        public byte[] TpmVendorID
        {
            get { return _tpmVendorID; }
            set { _tpmVendorID = value; }
        }
        public ushort VendorSpecificSize
        {
            get { return _vendorSpecificSize; }
            set { _vendorSpecificSize = value; }
        }
        public byte[] VendorSpecific
        {
            get { return _vendorSpecific; }
            set { _vendorSpecific = value; }
        }

        #endregion
    }
}
