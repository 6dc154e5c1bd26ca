/*
 * Holds the one-authorization response to TPM_ORD_Delegate_CreateOwnerDelegation: a blob size
 * followed by the owner delegation blob. Both constructors set the ordinal, a size of 0 and an
 * empty blob. Nothing ties BlobSize to the blob's actual contents; callers set both.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>  
    ///  Ordinal: TPM_ORD_Delegate_CreateOwnerDelegation
    ///  
    /// </summary>
    public class TPM_Delegate_CreateOwnerDelegationResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// The size field comes before the blob it describes, with Order 2 and 3.
        /// </summary>
        [Order(Order = 2), Sha1]
        private UInt32 _blobSize;

        [Sha1, Order(Order = 3)]
        private TPM_DELEGATE_OWNER_BLOB _blob;

        public TPM_Delegate_CreateOwnerDelegationResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_CreateOwnerDelegation;
            this._blobSize = 0;
            this._blob = new TPM_DELEGATE_OWNER_BLOB();
        }

        public TPM_Delegate_CreateOwnerDelegationResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_CreateOwnerDelegation;
            this._blobSize = 0;
            this._blob = new TPM_DELEGATE_OWNER_BLOB();
        }

        public override String ToString()
        {
            // A header-only response skips the blob. Unlike the sibling responses, this ToString
            // never prints the trailer.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString() + "Blob Size: " + Common.ValueOutput(this._blobSize) + Common.NEW_LINE +
                "Blob: " + this._blob.ToString() + Common.NEW_LINE;
        }

        public UInt32 BlobSize
        {
            get { return _blobSize; }
            set { _blobSize = value; }
        }


        public TPM_DELEGATE_OWNER_BLOB Blob
        {
            get { return _blob; }
            set { _blob = value; }
        }
    }
}
