/*
 * Request for the identity-activation ordinal on the two-session auth base. It carries a key
 * handle, a length and the credential blob bytes, ordered 2 to 4 by their Order attributes. The
 * blob's Size attribute names _blobSize as its length, so the two fields must agree. ToString
 * appends both trailers after the parameters.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_ActivateIdentityReq : TPM_ORD_REQ_AUTH2
    {
        #region Private variables
        //idKeyHandle - The handle of the attested public key
        [Order(Order = 2)]
        private UInt32 _idKeyHandle;
        //blobSize - ReadOnly Size of the encrypted credential blob
        [Sha1]
        [Order(Order=3)]
        private UInt32 _blobSize;
        //Sha1 - traits reference
        [Sha1]
        [Order(Order=4)]
        //blob - TPM_IDENTITY_CREDENTIAL structure as produced by TPM_MakeIdentity KEK. 
        [Size(VariableSize = "_blobSize")]
        private byte[] _blob;
        #endregion

        #region Constructors
        /// <summary>
        /// Chains to the header constructor with the AUTH2 command tag, so both construction paths
        /// set the same ordinal and zeroed fields.
        /// </summary>
        public TPM_ActivateIdentityReq()
            :this(new TPM_HEADER((ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH2_COMMAND, 0))
        {
            
        }
        public TPM_ActivateIdentityReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ActivateIdentity;
            _idKeyHandle = 0;
            _blobSize = 0;
            // Blob starts null with a size of 0. Callers set both Blob and BlobSize, since neither
            // setter updates the other.
            _blob = null;
        }
        #endregion

        #region Methods

        // Method returns a string representation of the TPM_ActivateIdentityReq structure.
        public override string ToString()
        {
            // Concatenating Trailer1 and Trailer2 calls their ToString, and a null trailer adds an
            // empty string.
            return base.ToString()
                   + "IdKeyHandle: "
                   + Common.ValueOutput(_idKeyHandle)
                   + Common.NEW_LINE
                   + "BlobSize: "
                   + Common.ValueOutput(_blobSize) 
                   + " Blob: "
                   + HexEncoding.ToString(_blob)                   
                   + Common.NEW_LINE
                   + "Trailer1: "
                   + Trailer1
                   + Common.NEW_LINE
                   + "Trailer2: "
                   + Trailer2;
        }

        #endregion

        #region Properties
        // The handle of the attested public key
        public UInt32 IdKeyHandle
        {
            get { return _idKeyHandle; }
            set { _idKeyHandle = value; }
        }

        public UInt32 BlobSize
        {
            get { return _blobSize; }
            set { _blobSize = value; }
        }

        public byte[] Blob
        {
            get { return _blob; }
            set { _blob = value; }
        }
        #endregion
    }
}
