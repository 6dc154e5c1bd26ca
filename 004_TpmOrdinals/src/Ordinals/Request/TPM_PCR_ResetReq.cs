/*
 * Builds the unauthenticated TPM_ORD_PCR_Reset request, whose only body field is a PCR selection.
 * Both constructors set the ordinal and an empty selection, so the caller fills PcrSelection
 * before use. ToString appends the selection after the base text.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    ///  Ordinal: TPM_ORD_PCR_Reset
    /// </summary>
    public class TPM_PCR_ResetReq : TPM_ORD_REQ
    {
        [Sha1, Order(Order = 2)]
        private TPM_PCR_SELECTION _pcrSelection;       //Allow the reset operation for the named PCR_INDEX ranges

        public TPM_PCR_ResetReq()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PCR_Reset;
            this._pcrSelection = new TPM_PCR_SELECTION();
        }

        public TPM_PCR_ResetReq(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PCR_Reset;
            this._pcrSelection = new TPM_PCR_SELECTION();
        }

        public override String ToString()
        {
            // Throws if PcrSelection was set to null, since the field is used without a check.
            return base.ToString() + "PcrSelection: " + this._pcrSelection.ToString() + Common.NEW_LINE;
        }

        public TPM_PCR_SELECTION PcrSelection
        {
            get { return _pcrSelection; }
            set { _pcrSelection = value; }
        }
        
        
    }
}
