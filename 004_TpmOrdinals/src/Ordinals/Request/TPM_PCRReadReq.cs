/*
 * Builds a request for the PcrRead ordinal that carries one PCR index. The Order attribute places
 * the index at position 2, and it carries the Sha1 attribute. Both constructors set the ordinal
 * and start the index at 0, and one of them first passes a header to the base.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{    
    public class TPM_PCRReadReq : TPM_ORD_REQ
    {
        #region Member Fields
        [Order(Order = 2), Sha1()]
        private uint _pcrindex;
        #endregion
        //

        #region Constructors
        public TPM_PCRReadReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PcrRead;
            _pcrindex = 0;
        }

        public TPM_PCRReadReq(TPM_HEADER header)
            : base(header)
        {            
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PcrRead;
            _pcrindex = 0;
        }
        #endregion
        //

        #region Legacy Properties
        public uint PcrIndex
        {
            get { return _pcrindex; }
            set { _pcrindex = value; }
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            return base.ToString() +
                "PCR Index: " + Common.ValueOutput(_pcrindex) + Common.NEW_LINE;
        }
        #endregion
    }       
}
