/*
 * Builds the request that carries another TPM command, already serialized to bytes, inside a
 * transport session. The length field is ordered before the bytes and is named by the array's Size
 * attribute, so the two must agree whenever either is replaced. Both constructors set the ordinal
 * and seed the payload with a packed TPM_OIAPReq, so a new instance already holds a serialized
 * inner command.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    // Summary:  This command executes a wrapped command in a transport session
    public class TPM_ExecuteTransportReq: TPM_ORD_REQ_AUTH1
    {

        #region Private variables
        //wrappedCmdSize - ReadOnly Size of the wrappedCmd parameter.
        [Order(Order = 2)]
        [Sha1]
        private UInt32 _wrappedCmdSize;

        //wrappedCmd - The TPM command to be executed in the transport session
        [Order(Order = 3)]
        [Size(VariableSize = "_wrappedCmdSize")]
        [Sha1]
        private byte[] _wrappedCmd;
        #endregion

        #region Constructors
        public TPM_ExecuteTransportReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ExecuteTransport;
            // The inner bytes come from one new TPM_OIAPReq. The size comes from Pack.Size of a
            // second new instance, not from the buffer's length.
            _wrappedCmd = Pack.ToBuffer(new TPM_OIAPReq(), true);
            _wrappedCmdSize = Pack.Size(new TPM_OIAPReq());
        }
        public TPM_ExecuteTransportReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ExecuteTransport;
            _wrappedCmd = Pack.ToBuffer(new TPM_OIAPReq(), true);
            _wrappedCmdSize = Pack.Size(new TPM_OIAPReq());
        }
        #endregion

        #region Methods

        // Method returns a string representation of the TPM_ExecuteTransportReq structure.
        public override string ToString()
        {
            return base.ToString()
                    + "WrappedCmdSize: "
                    + Common.ValueOutput(_wrappedCmdSize)
                    + Common.NEW_LINE
                    + "WrappedCmd: "
                    + HexEncoding.ToString(_wrappedCmd)
                    + Common.NEW_LINE
                    + "Trailer1: "
                    + _trailer1.ToString();
        }

      
        #endregion

        #region Properties

        public UInt32 WrappedCmdSize
        {
            get { return _wrappedCmdSize; }
            set { _wrappedCmdSize = value; }
        }

        /// <summary>
        /// Assigning WrappedCmd leaves WrappedCmdSize unchanged. Set both, so the size field named
        /// by the Size attribute matches the bytes.
        /// </summary>
        public byte[] WrappedCmd
        {
            get { return _wrappedCmd; }
            set { _wrappedCmd = value; }
        }
        #endregion
    }
}
