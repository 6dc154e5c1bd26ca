/*
 * Holds the one-authorization response to TPM_ORD_GetCapabilityOwner: a version structure, then a
 * non-volatile and a volatile flag word. Constructors set the ordinal, an empty version and both
 * flag words to 0. ToString returns only the base text for a header-only response. Otherwise it
 * decodes each flag word through its own Common helper.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>  
    ///  Ordinal: TPM_ORD_GetCapabilityOwner
    /// 
    ///  The TPM SHALL return the command version and the non-volatile flags and volatile flags
    ///  
    /// </summary>
    public class TPM_GetCapabilityOwnerResp : TPM_ORD_RESP_AUTH1
    {

        [Sha1, Order(Order = 2)]
        private TPM_VERSION _version;

        /// <summary>
        /// The two 32-bit flag words are decoded by different helpers in ToString, so each value
        /// must go to its matching field.
        /// </summary>
        [Sha1, Order(Order = 3)]
        private UInt32 _non_volatile_flags;

        [Sha1, Order(Order = 4)]
        private UInt32 _volatile_flags;

        public TPM_GetCapabilityOwnerResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetCapabilityOwner;
            this._version = new TPM_VERSION();
            this._non_volatile_flags = 0;
            this._volatile_flags = 0;
        }

        public TPM_GetCapabilityOwnerResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetCapabilityOwner;
            this._version = new TPM_VERSION();
            this._non_volatile_flags = 0;
            this._volatile_flags = 0;
        }

        public override String ToString()
        {
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            // Ends with both NEW_LINE and a literal newline, leaving a blank line after the
            // output. The trailer is not printed.
            return base.ToString() + "Version: " + this._version .ToString()+ Common.NEW_LINE +
                "Non Volatile flags: " + Common.NonVolatileFlagsOutput(this._non_volatile_flags) + Common.NEW_LINE +
                "Volatile flags: " + Common.VolatileFlagsOutput(this._volatile_flags) + Common.NEW_LINE + "\n";
        }

        public TPM_VERSION Version
        {
            get { return _version; }
            set { _version = value; }
        }

        public UInt32 NonVolatileFlags
        {
            get { return _non_volatile_flags; }
            set { _non_volatile_flags = value; }
        }

        public UInt32 VolatileFlags
        {
            get { return _volatile_flags; }
            set { _volatile_flags = value; }
        }
    }
}
