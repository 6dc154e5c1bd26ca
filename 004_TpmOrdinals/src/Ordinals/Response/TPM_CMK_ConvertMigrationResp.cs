/*
 * Holds the reply to the CMK_ConvertMigration ordinal: after the header it carries a data length
 * and a byte array, followed by the inherited Trailer1. Both constructors set the same ordinal and
 * leave the payload empty. ToString prints the payload only when the reply is longer than a bare
 * header.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// CMK Convert Migration Response
    /// </summary>
    /// 1. TPM_TAG tag 
    /// 2. UINT32 paramSize 
    /// 3. TPM_RESULT returnCode 
    /// 4. UINT32 outDataSize 
    /// 5. BYTE *outData 
    /// 6. TPM_AUTH trailer1
    public class TPM_CMK_ConvertMigrationResp : TPM_ORD_RESP_AUTH1
    {
        //Fields

        [Order(Order = 2)]
        [Sha1]
        private uint _outDataSize;

        /// <summary>
        /// The Size attribute names _outDataSize as the field holding this array's length, so the
        /// two must be kept in step; the OutData and OutDataSize setters are independent and
        /// neither updates the other.
        /// </summary>
        [Sha1]
        [Size(VariableSize = "_outDataSize")]
        [Order(Order = 3)]
        private byte[] _outData;

        //Constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public TPM_CMK_ConvertMigrationResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_ConvertMigration;

            // Length zero with a null array is the empty state that both constructors share, and a
            // header-only error reply keeps it.
            _outDataSize = 0;
            _outData = null;
        }

        /// <summary>
        /// Constructor for Error Response
        /// </summary>
        /// <param name="header"></param>
        public TPM_CMK_ConvertMigrationResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_ConvertMigration;

            _outDataSize = 0;
            _outData = null;
        }

        //Methods

        /// <summary>
        /// ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // A reply whose Size equals the header size has no payload, as with an error reply, so
            // only the header text is returned. Any other size also prints the data length, the
            // hex of the data and Trailer1.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString() + "OutDataSize: " + Common.ValueOutput(_outDataSize) + Common.NEW_LINE +
                    "OutData: " + HexEncoding.ToString(_outData) + Common.NEW_LINE +
                    "Trailer1: " + Trailer1.ToString() + Common.NEW_LINE;
            }
        }

        //Properties

        /// <summary>
        /// 
        /// </summary>
        public uint OutDataSize { get { return _outDataSize; } set { _outDataSize = value; } }

        /// <summary>
        /// 
        /// </summary>
        public byte[] OutData
        {
            get { return _outData; }
            set { _outData = value; }
        }
    }
}
