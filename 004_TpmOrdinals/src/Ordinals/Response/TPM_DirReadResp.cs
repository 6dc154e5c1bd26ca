using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Response
{
    // Summary: The use of the DIR is to store the Key Handle of the EK.
    // This is a deprecated feature and remains because of backwards compatibility with
    // TPM 1.1b. The migration process must be maintaining a table of Key Handles mapped to
    // the actual key itself and not just storing the key handles in the DIR.
    public class TPM_DirReadResp : TPM_ORD_RESP
    {
        #region Private variables

        //Sha1 - traits reference
        [Sha1()]
        [Order(Order = 2)]

        //dirContents - TPM_DIGEST containing the value of the DIR.
        public TPM_DIGEST _dirContents;

        #endregion

        #region Constructors
        /// <summary>
        /// _dirContents is public as well as exposed through dirContent; both give the same object.
        /// </summary>
        public TPM_DirReadResp() 
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DirRead;
            _dirContents = new TPM_DIGEST();
        }

        public TPM_DirReadResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DirRead;
            _dirContents = new TPM_DIGEST();
        }
        #endregion

        #region Methods

        // Method returns a string representation of the TPM_DirReadResp structure.
        public override string ToString()
        {
            // A 10-byte response carries no digest, so only the header is printed.
            if(Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString()
                       + "DIR CONTENTS: " + _dirContents.ToString()
                       + Common.NEW_LINE;
            }     
        }

        #endregion

        #region Properties
        public TPM_DIGEST dirContent
        {
            get { return _dirContents; }
            set { _dirContents = value; }
        }

        #endregion
    }
}
