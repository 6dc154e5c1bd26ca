namespace TpmOrdinals.Ordinals.Request
{
    using System;

    /// <summary>
    /// The TPM_IncrementCounterReq class is used by the TPM_Context class to send a TPM IncrementCounter request
    /// to the TPM2 device.
    /// </summary>
    /// <remarks>The TPM_IncrementCounterReq class contains the attributes and the
    /// methods that are necessary to send a TPM IncrementCounter
    /// request to the TPM2 device (see Main Specification, part 3, section 38.2).</remarks>
    /// <example>This example is to show how to build and send a request to TPM2 device.
    /// <code>
    /// TPM_IncrementCounterReq req = new TPM_IncrementCounterReq();
    /// // Set the parameter to request
    /// req.CounterID = 0;
    /// // Send the request
    /// tpmcontext.tpmCommandOut(req);
    /// </code>
    /// </example>
    /// <seealso cref="TpmCtx">TpmCtx</seealso>
    public class TPM_IncrementCounterReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// The counter handle. This indicates the counter or monotonic timer to increment.
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private uint _countID;
        /// <summary>
        /// Constructor. Constructs a TPM_IncrementCounterReq object with default values.
        /// </summary>
        public TPM_IncrementCounterReq()
        {
            // The ordinal is set in the constructor body, after any base constructor has run, so
            // this request always carries the IncrementCounter ordinal.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_IncrementCounter;
            // Zero is only a placeholder; callers set CounterID to the counter handle before
            // sending.
            _countID = 0;
        }
        /// <summary>
        /// Constructor. Construct a TPM_IncrementCounterReq object with the specified header.
        /// </summary>
        /// <param name="header">The specified header.</param>
        public TPM_IncrementCounterReq(TPM_HEADER header)
            : base(header)
        {
            // This is assigned after base(header) has run, so it overrides any ordinal the passed
            // header implies.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_IncrementCounter;
            _countID = 0;
        }

        /// <summary>
        /// This is to return the content of the TPM_IncrementCounter instance in string format.
        /// </summary>
        /// <returns>The content of the TPM_IncrementCounter instance.</returns>
        /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ORD_REQ">TpmOrdinals.Ordinals.TPM_ORD_REQ</seealso>
        public override string ToString()
        {
            // The counter value is shown first and the authorization trailer last, the same order
            // as the Order attributes on the fields.
            return base.ToString()
                + TpmOrdinals.Utils.Common.NEW_LINE
                + " Counter ID: "
                + TpmOrdinals.Utils.Common.ValueOutput(_countID)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + " Trailer: "
                + _trailer1.ToString();
        }

        /// <summary>
        /// The counter handle. This indicates the counter or monotonic timer to increment.
        /// </summary>
        public uint CounterID
        {
            get
            {
                return _countID;
            }
            set
            {
                // The value is stored as given, with no check that the handle refers to an
                // existing counter.
                _countID = value;
            }
        }
    }
    /// <summary>
    /// The TPM_CreateCounterReq class is used by the TPM_Context class to send a TPM CreateCounter request
    /// to the TPM2 device, with one authorization session.
    /// </summary>
    /// <remarks>The TPM_CreateCounterReq class contains the attributes and the
    /// methods that are necessary to send a TPM TPM_CreateCounter
    /// request to the TPM2 device (see Main Specification, part 3, section 38.6).</remarks>
    /// <example>This example is to show how to build and send a request to TPM2 device.
    /// <code>
    /// TPM_CreateCounterReq req = new TPM_CreateCounterReq();
    /// // As this method needs an authorized session, set up the session in the auth1 and sharedSecret_1. Refer to
    /// example/utils/Util.cs setupAuthSession().
    /// req.Auth1 = auth1;
    /// // The request authorization data needs to be calculated for this method.
    /// req.doHmac(Hashing.GetDigestID(req.Auth1.HashMode),
    ///     sharedSecret_1,
    ///     Constant.TPM_ORD_CreateCounter,
    ///     null, null, null, null, null);
    /// // Set the parameters to request
    /// byte[] EncAuth;
    /// TPM_Context.GetEncAuth(out EncAuth, ref sharedSecret_1, ref req.Auth1.NonceOdd,
    ///     ref req.Auth1.NonceEven,
    ///     Convert.FromBase64String(strOwnerAuth), null);
    /// req.EncAuth = new TPM_AUTHDATA(EncAuth);
    /// req.Label = System.Text.Encoding.Default.GetBytes("c001");
    /// // Send the request
    /// byte[] outBlob;
    /// byte[] outBlobAuth;
    /// tpmcontext.tpmCommandOut(req, out outBlob, out outBlobAuth);
    /// </code>
    /// The above example gets the parameters related to the authorization session from another method and
    /// then normal calculates the encrypted authorization data, sets the parameters to the TPM_CreateCounterReq object,
    /// calculates the request authorization data and sends to TPM2 device at last.
    /// </example>
    /// <seealso cref="TpmCtx">TpmCtx</seealso>
    public class TPM_CreateCounterReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// The encrypted authorization data for the counter.
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private TpmOrdinals.DataStructure.TPM_AUTHDATA _encAuth;
        /// <summary>
        /// This is a byte array of size 4. It is to identify the counter.
        /// </summary>
        [Order(Order = 3)]
        [Sha1]
        [Size(FixedSize = 4)]
        private byte[] _label;
        /// <summary>
        /// Constructor. Construct a TPM_CreateCounterReq object with default values.
        /// </summary>
        public TPM_CreateCounterReq()
        {
            // The ordinal must match the command so the request is identified and authorized as
            // CreateCounter.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateCounter;
            // A fresh TPM_AUTHDATA ensures ToString never dereferences null before the caller
            // supplies the encrypted auth.
            _encAuth = new TpmOrdinals.DataStructure.TPM_AUTHDATA();
            // The label is declared with a fixed size of 4 bytes, so the default buffer starts at
            // that length.
            _label = new byte[4];
        }
        /// <summary>
        /// Constructor. Construct a TPM_CreateCounterReq object with the specified header.
        /// </summary>
        /// <param name="header">The specified header.</param>
        public TPM_CreateCounterReq(TPM_HEADER header)
            : base(header)
        {
            // This is set after base(header) has run, so the ordinal is always CreateCounter
            // whatever the header held.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateCounter;
            _encAuth = new TpmOrdinals.DataStructure.TPM_AUTHDATA();
            // The label buffer is allocated here too, so both constructors yield a 4-byte label.
            _label = new byte[4];
        }

        /// <summary>
        /// This is to return the content of the TPM_CreateCounterReq instance in string format.
        /// </summary>
        /// <returns>The content of the TPM_CreateCounterReq instance.</returns>
        /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ORD_REQ">TpmOrdinals.Ordinals.TPM_ORD_REQ</seealso>
        public override string ToString()
        {
            // The label prints as hex because it is raw bytes, for example "c001" in the default
            // encoding prints as "63 30 30 31 ".
            return base.ToString()
                + TpmOrdinals.Utils.Common.NEW_LINE
                + " TPM encrypted auth data: "
                + _encAuth.ToString()
                + TpmOrdinals.Utils.Common.NEW_LINE
                + " Label: "
                + TpmOrdinals.Utils.HexEncoding.ToString(_label)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + " Trailer: "
                + _trailer1.ToString();
        }

        /// <summary>
        /// This is a byte array of size 4. It is to identify the counter.
        /// </summary>
        public byte[] Label
        {
            get
            {
                // 4 bytes
                return _label;
            }
            set
            {
                // The field is declared with a fixed size of 4, so any array assigned here should
                // be exactly 4 bytes long.
                _label = value;
            }
        }
        /// <summary>
        /// The encrypted authorization data for the counter.
        /// </summary>
        public TpmOrdinals.DataStructure.TPM_AUTHDATA EncAuth
        {
            get
            {
                return _encAuth;
            }
            set
            {
                // The value is stored by reference, so later changes to the caller's object show
                // up in this request.
                _encAuth = value;
            }
        }
    }
    /// <summary>
    /// The TPM_Delegate_UpdateVerificationReq class is used by the TPM_Context class to send a TPM TPM_Delegate_UpdateVerification
    /// request to the TPM2 device.
    /// </summary>
    /// <remarks>The TPM_Delegate_UpdateVerificationReq class contains the attributes and the
    /// methods that are necessary to send a TPM TPM_Delegate_UpdateVerification
    /// request to the TPM2 device (see Main Specification, part 3, section 37.6).</remarks>
    /// <example>This example is to show how to build and send a request to TPM2 device.
    /// <code>
    /// TPM_Delegate_UpdateVerificationReq req = new TPM_Delegate_UpdateVerificationReq();
    /// // As this method needs an authorized session, set up the session in the auth1 and sharedSecret_1. Refer to
    /// example/utils/Util.cs setupAuthSession().
    /// req.Auth1 = auth1;
    /// // The request authorization data needs to be calculated for this method.
    /// req.doHmac(Hashing.GetDigestID(req.Auth1.HashMode),
    ///     sharedSecret_1,
    ///     Constant.TPM_ORD_Delegate_UpdateVerification,
    ///     null, null, null, null, null);
    /// // Send the request
    /// byte[] outBlob;
    /// byte[] outBlobAuth;
    /// tpmcontext.tpmCommandOut(req, out outBlob, out outBlobAuth);
    /// </code>
    /// The above example gets the parameters related to the authorization session from another method and
    /// then sets the parameters to the TPM_Delegate_UpdateVerificationReq object, calculates the request authorization
    /// data and sends to TPM2 device at last.
    /// </example>
    /// <seealso cref="TpmCtx">TpmCtx</seealso>
    public class TPM_Delegate_UpdateVerificationReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// The size of the inputData parameter.
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private uint _inputSize;
        /// <summary>
        /// The data to use when creating the blob for delegation.
        /// </summary>
        [Sha1]
        [Order(Order = 3)]
        private byte[] _inputData;

        /// <summary>
        /// Constructor. Construct a TPM_Delegate_UpdateVerificationReq object with default values.
        /// </summary>
        public TPM_Delegate_UpdateVerificationReq()
        {
            // The input fields are left at their defaults, null and 0; callers set both before
            // sending.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_UpdateVerification;
        }
        /// <summary>
        /// Constructor. Construct a TPM_Delegate_UpdateVerificationReq object with the specified header.
        /// </summary>
        /// <param name="header">The specified header.</param>
        public TPM_Delegate_UpdateVerificationReq(TPM_HEADER header)
            : base(header)
        {
            // This is assigned after base(header) has run, so the ordinal stays
            // Delegate_UpdateVerification.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_UpdateVerification;
        }

        /// <summary>
        /// This is to return the content of the TPM_Delegate_UpdateVerificationReq instance in string format.
        /// </summary>
        /// <returns>The content of the TPM_Delegate_UpdateVerificationReq instance.</returns>
        /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ORD_REQ">TpmOrdinals.Ordinals.TPM_ORD_REQ</seealso>
        public override string ToString()
        {
            // When InputData is null, HexEncoding prints "NULL" instead of throwing.
            return base.ToString()
                + "InputSize: "
                + TpmOrdinals.Utils.Common.ValueOutput(_inputSize)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "InputData: "
                + TpmOrdinals.Utils.HexEncoding.ToString(_inputData)
                + TpmOrdinals.Utils.Common.NEW_LINE;
        }

        /// <summary>
        /// The size of the inputData parameter.
        /// </summary>
        public uint InputSize
        {
            get
            {
                return _inputSize;
            }
            set
            {
                // InputSize is expected to equal InputData.Length; setting one does not update the
                // other.
                _inputSize = value;
            }
        }

        /// <summary>
        /// The data to use when creating the blob for delegation.
        /// </summary>
        public byte[] InputData
        {
            get
            {
                return _inputData;
            }
            set
            {
                // Update InputSize along with this so the two stay consistent.
                _inputData = value;
            }
        }
    }

    /// <summary>
    /// The TPM_Delegate_ReadTableReq class is used by the TPM_Context class to send a TPM TPM_Delegate_ReadTable
    /// request to the TPM2 device.
    /// </summary>
    /// <remarks>The TPM_Delegate_ReadTableReq class contains the attributes and the
    /// methods that are necessary to send a TPM TPM_Delegate_ReadTable
    /// request to the TPM2 device (see Main Specification, part 3, section 37.8).</remarks>
    /// <example>This example is to show how to build and send a request to TPM2 device.
    /// <code>
    /// TPM_Delegate_ReadTableReq req = new TPM_Delegate_ReadTableReq();
    /// // Send the request
    /// byte[] outBlob;
    /// tpmcontext.tpmCommandOut(req, out outBlob);
    /// </code>
    /// </example>
    /// <seealso cref="TpmCtx">TpmCtx</seealso>
    public class TPM_Delegate_ReadTableReq : TPM_ORD_REQ
    {
        /// <summary>
        /// Constructor. Construct a TPM_Delegate_ReadTableReq object with default values.
        /// </summary>
        public TPM_Delegate_ReadTableReq()
        {
            // This command has no parameters of its own, so only the ordinal is set.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_ReadTable;
        }
        /// <summary>
        /// Constructor. Construct a TPM_Delegate_ReadTableReq object with the specified header.
        /// </summary>
        /// <param name="header">The specified header.</param>
        public TPM_Delegate_ReadTableReq(TPM_HEADER header)
            : base(header)
        {
            // This is assigned after base(header) has run, so the ordinal stays
            // Delegate_ReadTable.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_ReadTable;
        }

        /// <summary>
        /// This is to return the content of the TPM_Delegate_ReadTableReq instance in string format.
        /// </summary>
        /// <returns>The content of the TPM_Delegate_ReadTableReq instance.</returns>
        /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ORD_REQ">TpmOrdinals.Ordinals.TPM_ORD_REQ</seealso>
        public override string ToString()
        {
            // There are no extra fields, so the output is exactly the base request's text.
            return base.ToString();
        }
    }

    /// <summary>
    /// The TPM_CMK_ConvertMigrationReq class is used by the TPM_Context class to send a TPM TPM_CMK_ConvertMigration
    /// request to the TPM2 device.
    /// </summary>
    /// <remarks>The TPM_CMK_ConvertMigrationReq class contains the attributes and the
    /// methods that are necessary to send a TPM TPM_CMK_ConvertMigration
    /// request to the TPM2 device.</remarks>
    /// <example>This example is to show how to build and send a request to TPM2 device.
    /// <code>
    /// TPM_CMK_ConvertMigrationReq req = new TPM_CMK_ConvertMigrationReq();
    /// // As this method needs an authorized session, set up the session in the auth1 and sharedSecret_1. Refer to
    /// example/utils/Util.cs setupAuthSession().
    /// req.Auth1 = auth1;
    /// // The request authorization data needs to be calculated for this method.
    /// req.doHmac(Hashing.GetDigestID(req.Auth1.HashMode),
    ///     sharedSecret_1,
    ///     Constant.TPM_ORD_CMK_ConvertMigration,
    ///     null, null, null, null, null);
    /// // Send the request
    /// byte[] outBlob;
    /// byte[] outBlobAuth;
    /// tpmcontext.tpmCommandOut(req, out outBlob, out outBlobAuth);
    /// </code>
    /// The above example gets the parameters related to the authorization session from another method and
    /// then sets the parameters to the TPM_CMK_ConvertMigrationReq object, calculates the request authorization
    /// data and sends to TPM2 device at last.
    /// </example>
    /// <seealso cref="TpmCtx">TpmCtx</seealso>
    public class TPM_CMK_ConvertMigrationReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// The key handle for the parent key.
        /// </summary>
        [Order(Order = 2)]
        private uint _parentHandle;
        /// <summary>
        /// The ticket produced by TPM_AUTHORIZE_MIGRATION_KEY.
        /// </summary>
        [Order(Order = 3)]
        [Sha1]
        private DataStructure.TPM_CMK_AUTH _restrictTicket;
        /// <summary>
        /// The signed hash of the ticket produced by TPM_CMK_CreateTicket function.
        /// </summary>
        [Order(Order = 4)]
        [Sha1]
        private DataStructure.TPM_DIGEST _sigTicket;
        /// <summary>
        /// The blob to modify.
        /// </summary>
        [Order(Order = 5)]
        [Sha1]
        private DataStructure.TPM_KEY12 _migratedKey;
        /// <summary>
        /// The size in bytes of the list of migration authorization digests.
        /// </summary>
        [Order(Order = 6)]
        [Sha1]
        private uint _msaListSize;
        /// <summary>
        /// List of digests containing approved migration facilities.
        /// </summary>
        [Size(VariableSize = "_msaListSize")]
        [Order(Order = 7)]
        [Sha1]
        private byte[] _msaList;
        /// <summary>
        /// The size in bytes of the random data provided by the caller.
        /// </summary>
        [Sha1]
        [Order(Order = 8)]
        private uint _randomSize;
        /// <summary>
        /// Random data used during the construction of the blob for the destination parent key.
        /// </summary>
        [Order(Order = 9)]
        [Size(VariableSize = "_randomSize")]
        [Sha1]
        private byte[] _random;

        /// <summary>
        /// Constructor. Construct a TPM_CMK_ConvertMigrationReq object with default values.
        /// </summary>
        public TPM_CMK_ConvertMigrationReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_ConvertMigration;
            // The default parent is the SRK handle; callers converting under another parent key
            // must set ParentHandle.
            _parentHandle = (uint)DataType.TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_SRK;
            _restrictTicket = new TpmOrdinals.DataStructure.TPM_CMK_AUTH();
            _sigTicket = new TpmOrdinals.DataStructure.TPM_DIGEST();
            _migratedKey = new DataStructure.TPM_KEY12();
            // A size of 0 with a null list describes an empty MSA list and keeps the pair
            // consistent.
            _msaListSize = 0;
            _msaList = null;
            // A size of 0 with null random data is the consistent default for the random pair.
            _randomSize = 0;
            _random = null;
        }

        /// <summary>
        /// This is to return the content of the TPM_CMK_ConvertMigrationReq instance in string format.
        /// </summary>
        /// <returns>The content of the TPM_CMK_ConvertMigrationReq instance.</returns>
        /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ORD_REQ">TpmOrdinals.Ordinals.TPM_ORD_REQ</seealso>
        public override string ToString()
        {
            // HexEncoding prints "NULL" for the null default arrays, so this works on a freshly
            // built request.
            return base.ToString()
               + "ParentHandle: "
                + TpmOrdinals.Utils.Common.KeyHandleOutput(_parentHandle)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "RestrictTicket: "
                + _restrictTicket.ToString()
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "SigTicket: "
                + _sigTicket.ToString()
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "MigratedKey: "
                + _migratedKey.ToString()
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "MsaListSize: "
                + TpmOrdinals.Utils.Common.ValueOutput(_msaListSize)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "MsaList: "
                + TpmOrdinals.Utils.HexEncoding.ToString(_msaList)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "RandomSize: "
                + TpmOrdinals.Utils.Common.ValueOutput(_randomSize)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "Random: "
                + TpmOrdinals.Utils.HexEncoding.ToString(_random)
                + TpmOrdinals.Utils.Common.NEW_LINE
                + "TRAILER AUTH1:"
                + TpmOrdinals.Utils.Common.NEW_LINE
                + _trailer1.ToString()
                + TpmOrdinals.Utils.Common.NEW_LINE;
        }

        /// <summary>
        /// The key handle for the parent key.
        /// </summary>
        public uint ParentHandle
        {
            get
            {
                return _parentHandle;
            }
            set
            {
                _parentHandle = value;
            }
        }
        /// <summary>
        /// The ticket produced by TPM_AUTHORIZE_MIGRATION_KEY.
        /// </summary>
        public DataStructure.TPM_CMK_AUTH RestrictTicket
        {
            get
            {
                return _restrictTicket;
            }
            set
            {
                _restrictTicket = value;
            }
        }
        /// <summary>
        /// The signed hash of the ticket produced by TPM_CMK_CreateTicket function.
        /// </summary>
        public DataStructure.TPM_DIGEST SigTicket
        {
            get
            {
                return _sigTicket;
            }
            set
            {
                _sigTicket = value;
            }
        }
        /// <summary>
        /// The blob to modify.
        /// </summary>
        public DataStructure.TPM_KEY12 MigratedKey
        {
            get
            {
                return _migratedKey;
            }
            set
            {
                _migratedKey = value;
            }
        }
        /// <summary>
        /// List of digests containing approved migration facilities.
        /// </summary>
        public byte[] MsaList
        {
            get
            {
                return _msaList;
            }
            set
            {
                // MsaListSize is the length of this field ([Size(VariableSize = "_msaListSize")]),
                // so it must be set to MsaList.Length separately.
                _msaList = value;
            }
        }
        /// <summary>
        /// The size in bytes of the list of migration authorization digests.
        /// </summary>
        public uint MsaListSize
        {
            get
            {
                return _msaListSize;
            }
            set
            {
                // This must equal the byte length of MsaList. Renaming _msaListSize also breaks
                // the VariableSize string that refers to it.
                _msaListSize = value;
            }
        }
        /// <summary>
        /// The size in bytes of the random data provided by the caller.
        /// </summary>
        public uint RandomSize
        {
            get
            {
                return _randomSize;
            }
            set
            {
                // This must equal Random.Length, because the _random field takes its length from
                // _randomSize.
                _randomSize = value;
            }
        }
        /// <summary>
        /// Random data used during the construction of the blob for the destination parent key.
        /// </summary>
        public byte[] Random
        {
            get
            {
                return _random;
            }
            set
            {
                _random = value;
            }
        }
    }
}
