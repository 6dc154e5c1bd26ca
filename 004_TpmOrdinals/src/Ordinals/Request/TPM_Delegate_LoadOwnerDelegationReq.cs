/*
 * Builds the request for the TPM_ORD_Delegate_LoadOwnerDelegation ordinal with one authorization
 * trailer. It adds a table index, a blob size and an owner delegation blob, with Order numbers 2
 * to 4, each carrying the Sha1 mark. Both constructors set the ordinal, a zero index and a new
 * blob.
 */
using System;
using TpmOrdinals;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_Delegate_LoadOwnerDelegationReq : TPM_ORD_REQ_AUTH1
    {
        [Sha1]
        [Order(Order = 2)]
        private UInt32 _index;
        /// <summary>
        /// _blobSize has no Size attribute linking it to _blob, and nothing here computes it from
        /// the blob, so it stays 0 until BlobSize is set.
        /// </summary>
        [Order(Order = 3)]
        [Sha1]
        private UInt32 _blobSize;
        [Order(Order = 4)]
        [Sha1]
        private TPM_DELEGATE_OWNER_BLOB _blob;

        public TPM_Delegate_LoadOwnerDelegationReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_LoadOwnerDelegation;
            _index = 0x00000000;
            _blob = new TPM_DELEGATE_OWNER_BLOB();
        }

        public TPM_Delegate_LoadOwnerDelegationReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_LoadOwnerDelegation;
            _index = 0x00000000;
            _blob = new TPM_DELEGATE_OWNER_BLOB();
        }

        public override string ToString()
        {
            // Prints the index, the blob size and the blob, each on its own line.
            return base.ToString() + "Index: " + Common.ValueOutput(_index) + Common.NEW_LINE + "Blob Size: " + Common.ValueOutput(_blobSize)
                + Common.NEW_LINE + "Blob: " + _blob.ToString() + Common.NEW_LINE ;
        }

        public uint Index
        {
            get { return _index; }
            set { _index = value; }
        }

        public uint BlobSize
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
