using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    // Summary: The ordinal reads from the TPM a specified DIR. This ordinal is compatible on the wire with 1.1b TPMs.
    // This ordinal does not directly access the PCRs. This ordinal is for legacy support.
    // The Opt-In component has been deprecated and should not be used.
    public class TPM_DirReadReq : TPM_ORD_REQ
    {
        #region Private variables

        //Sha1 - traits reference
        [Sha1()]
        [Order(Order = 2)]

        //DIR index. The value MUST be zero
        private UInt32 _dirIndex;
        #endregion

        #region Constructors
        /// <summary>
        /// The index defaults to 0, the value the DIR index field comment requires.
        /// </summary>
        public TPM_DirReadReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DirRead;
            _dirIndex = 0;
        }
        public TPM_DirReadReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DirRead;
            _dirIndex = 0;
        }
        #endregion

        #region Methods

        // Method returns a string representation of the TPM_DirReadReq structure.
        public override string ToString()
        {
            return base.ToString()
                    + "DIR INDEX: "
                    + Common.ValueOutput(_dirIndex)
                    + Common.NEW_LINE;
        }

        #endregion

        #region Properties
        /// <summary>
        /// Any value can be assigned here; nothing checks it against the zero the field comment
        /// requires.
        /// </summary>
        public UInt32 dirIndex
        {
            get { return _dirIndex; }
            set { _dirIndex = value; }
        }

        #endregion
    }
}
