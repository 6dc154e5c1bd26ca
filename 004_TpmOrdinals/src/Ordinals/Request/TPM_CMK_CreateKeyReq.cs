using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
    // Summary: Create a CMK wrapped key. This command creates a fully formed
    // CMK protected blob as its output.
    // The authorization session for the parent key
    // will encrypt the created blob under normal conditions. If the
    // privilege exists for the parent, CMK_APPROVE, and that privilege has
    // been asserted then the authorization session is encrypted under the parent.
    public class TPM_CMK_CreateKeyReq : TPM_ORD_REQ_AUTH1
    {
        #region Private variables

        //parentHandle - key already loaded in the TPM used to wrap the newly created key
        [Order(Order = 2)]
        private UInt32 _parentHandle;

        //dataUsageAuth - ReadOnly Key usage authorization
        [Sha1]
        [Order(Order = 3)]
        private TPM_AUTHDATA _dataUsageAuth;

        //Sha1 - traits reference
        [Sha1]
        [Order(Order = 4)]

        //keyInfo - The upper section of the TPM_KEY structure which is provided to the TPM as the TPM must create
        //privkey, encData and other fields which are inside the trust boundary. {TPM_KEY}keyParms
        private TPM_KEY12 _keyInfo;

        //Sha1 - traits reference
        [Sha1]
        [Order(Order = 5)]

        //migrationAuthorityApproval  - A ticket acting as authorization for this TPM to connect a migration session to 
        //a migration authority
        private TPM_DIGEST _migrationAuthorityApproval;

        //Sha1 - traits reference
        [Sha1]
        [Order(Order = 6)]

        //migrationAuthorityDigest - A ticket acting as authorization for this TPM to connect a migration session
        private TPM_DIGEST _migrationAuthorityDigest;
        #endregion

        #region Constructors
        /// <summary>
        /// The parent handle is 0 by default and must be set before sending, and the other fields
        /// start as empty objects.
        /// </summary>
        public TPM_CMK_CreateKeyReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateKey;
            _parentHandle = 0;
            _dataUsageAuth = new TPM_AUTHDATA();
            _keyInfo = new TPM_KEY12();
            _migrationAuthorityApproval = new TPM_DIGEST();
            _migrationAuthorityDigest = new TPM_DIGEST();
        }

        public TPM_CMK_CreateKeyReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateKey;
            _parentHandle = 0;
            _dataUsageAuth = new TPM_AUTHDATA();
            _keyInfo = new TPM_KEY12();
            _migrationAuthorityApproval = new TPM_DIGEST();
            _migrationAuthorityDigest = new TPM_DIGEST();
        }
        #endregion

        #region Methods
        // Method returns a string representation of the TPM_CMK_CreateKeyReq structure.
        public override string ToString()
        {
            // The parent handle prints through KeyHandleOutput, while the other fields print
            // through their own ToString.
            return base.ToString()
                    + "ParentHandle: "
                    + Common.KeyHandleOutput(_parentHandle)
                    + Common.NEW_LINE
                    +"DataUsageAuth: "
                    + _dataUsageAuth.ToString()
                    + Common.NEW_LINE
                    + "KeyInfo: "
                    + _keyInfo.ToString()
                    + Common.NEW_LINE
                    + "MigrationAuthorityApproval: "
                    + _migrationAuthorityApproval.ToString()
                    + Common.NEW_LINE
                    + "MigrationAuthorityDigest: "
                    + _migrationAuthorityDigest.ToString()
                    + Common.NEW_LINE
                    + "Trailer1: "
                    + _trailer1.ToString()
                    + Common.NEW_LINE;
        }
        #endregion

        #region Properties
        /// <summary>
        /// Packed at Order 2 without Sha1, so the handle is not part of the hashed parameters.
        /// </summary>
        public UInt32 ParentHandle
        {
            get { return _parentHandle; }
            set { _parentHandle = value; }
        }

        public TpmOrdinals.DataStructure.TPM_AUTHDATA DataUsageAuth
        {
            get { return _dataUsageAuth; }
            set { _dataUsageAuth = value; }
        }

        /// <summary>
        /// Only the upper part of the key is given by the caller; the fields inside the trust
        /// boundary come back from the chip.
        /// </summary>
        public TpmOrdinals.DataStructure.TPM_KEY12 KeyInfo
        {
            get { return _keyInfo; }
            set { _keyInfo = value; }
        }

        /// <summary>
        /// The approval and the digest are packed in this order, at Order 5 and then Order 6.
        /// </summary>
        public TPM_DIGEST MigrationAuthorityApproval
        {
            get { return _migrationAuthorityApproval; }
            set { _migrationAuthorityApproval = value; }
        }

        public TPM_DIGEST MigrationAuthorityDigest
        {
            get { return _migrationAuthorityDigest; }
            set { _migrationAuthorityDigest = value; }
        }
        #endregion
    }
}
