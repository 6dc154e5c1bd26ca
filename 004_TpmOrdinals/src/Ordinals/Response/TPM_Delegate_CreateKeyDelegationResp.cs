using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Response
{
    // Summary:  The command TPM_Delegate_CreateKeyDelegation generates a TPM_Key structure,
    // modifies it with a tag value of TPM_TAG_DELEGATE_KEY_BLOB and
    // returns it without storing it in the TPM.
    // This also modifies the internals of delegated keys such that the values are correct for a delegated key.
    // Specifically, it clears pcrInfo to zeros, clears migrationAuth, and clears localkey
    public class TPM_Delegate_CreateKeyDelegationResp : TPM_ORD_RESP_AUTH1
    {
        #region Private variables

        [Order(Order = 2)]
        [Sha1]
        //blobSize - Size of the blob to be returned as output.
        private UInt32 _blobSize;

        //Sha1 - traits reference
        [Sha1]
        [Order(Order = 3)]

        //blob - The TPM_Key structure, modified for delegate use, that is returned.
        private TpmOrdinals.DataStructure.TPM_DELEGATE_KEY_BLOB _blob;
        #endregion

        #region Constructors
        /// <summary>
        /// _blobSize should equal the packed length of _blob, since the two are written as separate
        /// fields at Order 2 and 3.
        /// </summary>
        public TPM_Delegate_CreateKeyDelegationResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_CreateKeyDelegation;
            _blobSize = 0;
            _blob = new TpmOrdinals.DataStructure.TPM_DELEGATE_KEY_BLOB();
        }

        public TPM_Delegate_CreateKeyDelegationResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_CreateKeyDelegation;
            _blobSize = 0;
            _blob = new TpmOrdinals.DataStructure.TPM_DELEGATE_KEY_BLOB();
        }
        #endregion

        #region Methods

        //Method returns a string representation of the TPM_Delegate_CreateKeyDelegationResp structure.
        public override string ToString()
        {
            // A 10-byte response has only the header, so the blob fields are not printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString()
                       + "Blob Size: "
                       + Common.ValueOutput(_blobSize)
                       + Common.NEW_LINE
                       + "Blob: "
                       + _blob.ToString()
                       + Common.NEW_LINE;
            }
        }

        #endregion

        #region Properties

        public UInt32 BlobSize
        {
            get { return _blobSize; }
            set { _blobSize = value; }
        }

        /// <summary>
        /// The blob is replaced as a whole; BlobSize is not recalculated from it.
        /// </summary>
        public TpmOrdinals.DataStructure.TPM_DELEGATE_KEY_BLOB Blob
        {
            get { return _blob; }
            set { _blob = value; }
        }

        #endregion

    }
}
