using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using System.Xml.Serialization;

namespace TPMConfig.TpmStorage
{
    /// <summary>
    /// Defines a class used to hold information about data blobs: TPM_KEY, TPM_KEY12, 
    /// TPM_STORED_DATA, TPM_STORED_DAT12.
    /// </summary>
    [Serializable]
    [XmlInclude(typeof(TPM_KEY12))]
    [XmlInclude(typeof(TPM_KEY))]
    public class KeyHandle
    {
        /// <summary>
        /// Holds either a TPM_KEY or a TPM_KEY12; the XmlInclude attributes above let both
        /// round-trip through the XML file.
        /// </summary>
        private TPM_KEY_GEN _key;

        private byte[] _dataUsageAuth;

        private byte[] _dataMigrationAuth;

        /// <summary>
        /// Denotes the type of payload this key represents. Default payload type is TPM_PT_ASYM.
        /// </summary>
        TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE _payload;

        /// <summary>
        /// Default constructor
        /// </summary>
        public KeyHandle()
        {
            this._key = new TPM_KEY_GEN();
            this._dataUsageAuth = new byte[20];
            this._dataMigrationAuth = new byte[20];
            this._payload = TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE.TPM_PT_ASYM;
            // The field is declared near the end of the class, but it is set in every constructor.
            this._parentPcrStatus = false;
        }

        /// <summary>
        /// Constructor that allows for pre-initialized key handle initalization
        /// </summary>
        public KeyHandle(TPM_KEY_GEN key, byte[] dataUsageAuth, byte[] dataMigrationAuth)
        {
            // Since TPM_KEY_GEN is only a base class for which TPM_KEY and TPM_KEY12 are derieved
            // we do a runtime type check to instantiate the correct classes
            if (key.GetType() == typeof(TPM_KEY12))
            {
                // The type check is exact, so a subclass of TPM_KEY12 falls through to the TPM_KEY
                // branch and the cast there can throw. A null key throws at GetType.
                _key = new TPM_KEY12((TPM_KEY12)key);
            }
            else
            {
                _key = new TPM_KEY((TPM_KEY)key);
            }
            // The auth arrays are stored as given, so they stay shared with the caller; only the
            // copy constructor clones them.
            _dataUsageAuth = dataUsageAuth;
            _dataMigrationAuth = dataMigrationAuth;
            _payload = TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE.TPM_PT_ASYM;
            _parentPcrStatus = false;
        }

        /// <summary>
        /// Constructor that allows for pre-initialized key handle initalization and defination of the payload type
        /// </summary>
        public KeyHandle(TPM_KEY_GEN key, byte[] dataUsageAuth, byte[] dataMigrationAuth, TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE payload)
        {
            // Since TPM_KEY_GEN is only a base class for which TPM_KEY and TPM_KEY12 are derieved
            // we do a runtime type check to instantiate the correct classes
            if (key.GetType() == typeof(TPM_KEY12))
            {
                _key = new TPM_KEY12((TPM_KEY12)key);
            }
            else
            {
                _key = new TPM_KEY((TPM_KEY)key);
            }
            _dataUsageAuth = dataUsageAuth;
            _dataMigrationAuth = dataMigrationAuth;
            _payload = payload;
            _parentPcrStatus = false;
        }

        /// <summary>
        /// Constructor that allows for the defination of the parent pcr status
        /// </summary>
        public KeyHandle(TPM_KEY_GEN key, byte[] dataUsageAuth, byte[] dataMigrationAuth, Boolean parentPcrStatus)
        {
            // Since TPM_KEY_GEN is only a base class for which TPM_KEY and TPM_KEY12 are derieved
            // we do a runtime type check to instantiate the correct classes
            if (key.GetType() == typeof(TPM_KEY12))
            {
                _key = new TPM_KEY12((TPM_KEY12)key);
            }
            else
            {
                _key = new TPM_KEY((TPM_KEY)key);
            }
            _dataUsageAuth = dataUsageAuth;
            _dataMigrationAuth = dataMigrationAuth;
            _payload = TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE.TPM_PT_ASYM;
            _parentPcrStatus = parentPcrStatus;
        }

        /// <summary>
        /// Constructor that allows for the defination of the payload type and the parent pcr status
        /// </summary>
        public KeyHandle(TPM_KEY_GEN key, byte[] dataUsageAuth, byte[] dataMigrationAuth, TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE payload, Boolean parentPcrStatus)
        {
            // Since TPM_KEY_GEN is only a base class for which TPM_KEY and TPM_KEY12 are derieved
            // we do a runtime type check to instantiate the correct classes
            if (key.GetType() == typeof(TPM_KEY12))
            {
                _key = new TPM_KEY12((TPM_KEY12)key);
            }
            else
            {
                _key = new TPM_KEY((TPM_KEY)key);
            }
            _dataUsageAuth = dataUsageAuth;
            _dataMigrationAuth = dataMigrationAuth;
            _payload = payload;
            _parentPcrStatus = parentPcrStatus;
        }

        /// <summary>
        /// Copy Constructor
        /// </summary>
        public KeyHandle(KeyHandle source)
        {
            // Since TPM_KEY_GEN is only a base class for which TPM_KEY and TPM_KEY12 are derieved
            // we do a runtime type check to instantiate the correct classes
            if (source.Key.GetType() == typeof(TPM_KEY12))
            {
                _key = new TPM_KEY12((TPM_KEY12)source.Key);
            }
            else
            {
                _key = new TPM_KEY((TPM_KEY)source.Key);
            }
            // Clones the arrays so the copy and the source never share auth bytes.
            this._dataUsageAuth = (byte[])source.DataUsageAuth.Clone();
            this._dataMigrationAuth = (byte[])source.DataMigrationAuth.Clone();
            this._payload = source.Payload;
            this._parentPcrStatus = source.ParentPcrStatus;
        }

        /// <summary>
        /// Retrieves or sets the TPM_KEY_GEN data.
        /// </summary>
        public TPM_KEY_GEN Key
        {
            get { return _key; }
            set { _key = value; }
        }

        /// <summary>
        ///  The auth data used
        ///  a. during the Unseal process
        ///  b. with the operations of the key
        /// </summary>
        public byte[] DataUsageAuth
        {
            get { return _dataUsageAuth; }
            set { _dataUsageAuth = value; }
        }

        /// <summary>
        /// Auth data used for Migration process.
        /// </summary>
        public byte[] DataMigrationAuth
        {
            get { return _dataMigrationAuth; }
            set { _dataMigrationAuth = value; }
        }

        public TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE Payload
        {
            get { return _payload; }
            set { _payload = value; }
        }

        private Boolean _parentPcrStatus;

        public Boolean ParentPcrStatus
        {
            get { return _parentPcrStatus; }
            set { _parentPcrStatus = value; }
        }
    }
}
