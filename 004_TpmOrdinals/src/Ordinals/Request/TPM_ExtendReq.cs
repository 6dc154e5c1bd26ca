/*
 * Builds a request for the Extend ordinal that carries a PCR number and a digest. The Order
 * attributes place them at positions 2 and 3, and both fields carry the Sha1 attribute. Every
 * constructor sets _ordinal to TPM_ORD_Extend. The header constructor passes the header to the
 * base, while the other two use the base's default constructor.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{    
    public class TPM_ExtendReq : TPM_ORD_REQ
    {
        #region Fields
        [Order(Order = 2), Sha1()]
        private uint _pcrNum;
        [Order(Order = 3), Sha1()]
        private TPM_DIGEST _inDigest;
        #endregion

        
        #region Constructors
        /// <summary>
        /// Chains to the value constructor with PCR 0 and a new empty digest.
        /// </summary>
        public TPM_ExtendReq()
			: this(0, new TPM_DIGEST())
        {            
        }

        public TPM_ExtendReq(TPM_HEADER header)
            : base(header)
        {            
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Extend;
            _pcrNum = 0;
            _inDigest = new TPM_DIGEST();
        }

        /// <summary>
        /// Has no base(header) call, so the base default constructor runs. The digest is stored by
        /// reference, and a null digest is accepted.
        /// </summary>
        public TPM_ExtendReq(UInt32 pcrToExtend, TPM_DIGEST digestToExtendWith)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Extend;
            _pcrNum = pcrToExtend;
            _inDigest = digestToExtendWith;
        }
        #endregion
        //

        #region Properties
        public uint PcrNum
        {
            get { return _pcrNum; }
            set { _pcrNum = value; }
        }

        public TPM_DIGEST InDigest
        {
            get { return _inDigest; }
            set { _inDigest = value; }
        }
        #endregion
        //

        #region Base Class Override
        public override string ToString()
        {
            // Calls _inDigest.ToString() directly, so this throws if InDigest was set to null.
            return
                base.ToString() +
                "PcrNum: " + Common.ValueOutput(_pcrNum) +
                "InDigest: " + _inDigest.ToString() +
                Common.NEW_LINE;
        }
        #endregion
    }        
}
