using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Response
{
    // Summary: This command uses a key signed by a CMK delegate to prove to any external
    // challenger that it has ownership of a particular CMK
    public class TPM_CMK_CreateTicketResp : TPM_ORD_RESP_AUTH1
    {
        #region Private variables

        //Sha1 - traits reference
        [Sha1]
        [Order(Order = 2)]

        // sigTicket - The SigTicket structure created by the TPM
        private TPM_DIGEST _sigTicket;
        #endregion

        #region Constructors
        /// <summary>
        /// The ticket is held as a TPM_DIGEST and is created up front so printing never meets null.
        /// </summary>
        public TPM_CMK_CreateTicketResp() 
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateTicket;
            _sigTicket = new TPM_DIGEST();
        }

        public TPM_CMK_CreateTicketResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateTicket;
            _sigTicket = new TPM_DIGEST();
        }
        #endregion

        #region Methods

        // Method returns a string representation of the TPM_CMK_CreateTicketResp structure.
        public override string ToString()
        {
            // Header-only responses of 10 bytes print without the ticket or trailer.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString()
                       + "_sigTicket: "
                       + _sigTicket.ToString()
                       + Common.NEW_LINE
                       + "Trailer1: "
                       + Trailer1.ToString()
                       + Common.NEW_LINE;
            }
        }

        #endregion

        #region Properties
        public TPM_DIGEST SigTicket
        {
            get { return _sigTicket; }
            set { _sigTicket = value; }
        }
        #endregion
    }
}
