using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    // Summary:  This performs the function of decrypting larger data blocks using a BIND key.
    // The decryption is performed with the key indicated in the keyHandle parameter.
    public class TPM_UnBindReq : TPM_ORD_REQ_AUTH1
    {
        #region Private variables

        //keyHandle: Handle for the key to use
        [Order(Order = 2)]
        private UInt32 _keyHandle;

        //inDataSize - ReadOnly Size of the inData parameter
        [Sha1]
        [Order(Order = 3)]
        private UInt32 _inDataSize;

        //Sha1 - traits reference
        [Sha1]
        [Order(Order = 4)]

        //inData - The data to decrypt
        [Size(VariableSize = "_inDataSize")]
        private byte[] _inData;
        #endregion

        #region Constructors

        /// <summary>
        /// _inData starts null, so InData must be set with InDataSize equal to its length before
        /// packing.
        /// </summary>
        public TPM_UnBindReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_UnBind;
            _keyHandle = 0;
            _inDataSize = 0;
        }

        public TPM_UnBindReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_UnBind;
            _keyHandle = 0;
            _inDataSize = 0;
        }
        #endregion

        #region Methods

        //Method returns a string representation of the TPM_UnBindReq structure.
        public override string ToString()
        {
            // Prints _inData through HexEncoding.ToString, which also gets null when InData was
            // never set.
            return base.ToString()
                    + "KEY HANDLE: "
                    + Common.ValueOutput(_keyHandle)
                    + Common.NEW_LINE
                    + "IN DATA SIZE: "
                    + Common.ValueOutput(_inDataSize)
                    + Common.NEW_LINE
                    + "IN DATA:" 
                    + HexEncoding.ToString(_inData)
                    + Common.NEW_LINE
                    + "TRAILER AUTH1:" 
                    + _trailer1.ToString()
                    + Common.NEW_LINE;
        }

        #endregion

        #region Properties

        /// <summary>
        /// The key handle is packed at Order 2 but has no Sha1 attribute, so it is left out of the
        /// authorization hash.
        /// </summary>
        public UInt32 KeyHandle
        {
            get { return _keyHandle; }
            set { _keyHandle = value; }
        }

        /// <summary>
        /// Gives the byte count the packer uses for _inData; it is not derived from the array
        /// length.
        /// </summary>
        public UInt32 InDataSize
        {
            get { return _inDataSize; }
            set { _inDataSize = value; }
        }

        public Byte[] InData
        {
            get { return _inData; }
            set { _inData = value; }
        }

        #endregion
    }
}
