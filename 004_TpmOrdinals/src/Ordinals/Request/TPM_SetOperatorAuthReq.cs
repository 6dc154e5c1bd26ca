using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
    // Summary: This sets a value for operator authorization after the TPM has been shipped.
    // After successfully executing this command, TPM sets the flag operatorInstalled to TRUE.
    // The command has no effect if operatorInstalled is already TRUE.
    public class TPM_SetOperatorAuthReq : TPM_ORD_REQ
    {
        #region Private variables

        // Sha1 - traits reference
        [Order(Order = 2)]
        [Sha1]

        // operatorAuth - A nonce value chosen by the operator.
        private TPM_AUTHDATA _operatorAuth;
        #endregion

        #region Constructors
        /// <summary>
        /// The request has no authorization trailer; only the header and operatorAuth are sent.
        /// </summary>
        public TPM_SetOperatorAuthReq() 
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOperatorAuth;
            _operatorAuth = new TPM_AUTHDATA();
        }

        public TPM_SetOperatorAuthReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOperatorAuth;
            _operatorAuth = new TPM_AUTHDATA();
        }
        #endregion

        #region Methods

        // Method returns a string representation of the TPM_SetOperatorAuthReq structure.
        public override string ToString()
        {
            // Only the operator auth value is appended to the base dump, on one line.
            return base.ToString()
                    + "Operator Auth "  
                    + _operatorAuth.ToString()
                    + Common.NEW_LINE;
        }

        #endregion

        #region Properties
        public TPM_AUTHDATA OperatorAuth
        {
            get { return _operatorAuth; }
            set { _operatorAuth = value; }
        }

        #endregion
    }
}
