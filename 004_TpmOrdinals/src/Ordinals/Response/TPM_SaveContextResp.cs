/*
 * Holds the reply to the SaveContext ordinal: after the header come a context length and a
 * TPM_CONTEXT_BLOB, at Order positions 2 and 3. Both constructors set the SaveContext ordinal and
 * start with length zero and an empty blob object rather than null. The properties let callers
 * fill the two fields, and setting one never changes the other, so the length has to be kept
 * matching the blob by whoever sets them.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Save Context Response
    /// </summary>
    /// 1. TPM_STRUCTURE_TAG tag 
    /// 2. UINT32 paramSize 
    /// 3. TPM_RESULT returnCode 
    /// 4. UINT32 contextSize 
    /// 5. TPM_CONTEXT_BLOB contextBlob
    public class TPM_SaveContextResp : TPM_ORD_RESP
    {
        //Fields

        [Sha1]
        [Order(Order = 2)]
        private UInt32 _contextSize;
        
        /// <summary>
        /// Order 3 places the blob right after _contextSize among the ordered fields.
        /// </summary>
        [Order(Order = 3)]
        [Sha1]
        private TPM_CONTEXT_BLOB _contextBlob;

        //Constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public TPM_SaveContextResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveContext;

            // An empty blob object rather than null means _contextBlob.ToString() in ToString
            // cannot throw a null reference even if the payload was never filled in.
            _contextSize = 0;
            _contextBlob = new TPM_CONTEXT_BLOB();
        }

        /// <summary>
        /// Constructor for Error Response
        /// </summary>
        /// <param name="header"></param>
        public TPM_SaveContextResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveContext;

            _contextSize = 0;
            _contextBlob = new TPM_CONTEXT_BLOB();
        }

        //Methods

        /// <summary>
        /// ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // Header-only replies, where Size equals the header size, print only the header.
            // Otherwise the length and the blob follow, each on its own line.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString() + "ContextSize: " + 
                    Common.ValueOutput(_contextSize) + Common.NEW_LINE + "ContextBlob: " + 
                    _contextBlob.ToString() + Common.NEW_LINE;
            }
        }

        //Properties

        /// <summary>
        /// 
        /// </summary>
        public UInt32 ContextSize
        {
            get { return _contextSize; }
            set { _contextSize = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public TPM_CONTEXT_BLOB ContextBlob
        {
            get { return _contextBlob; }
            set { _contextBlob = value; }
        }
    }
}
