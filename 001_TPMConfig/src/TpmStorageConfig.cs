/*
 * Keeps one shared, XML-serializable set of TPM key handles: a list, a dictionary keyed by UInt32
 * and one keyed by int, plus a NoOwnerNvWrite value. GetInstance lazily creates that single
 * instance, and GotClear returns it to its empty starting state.
 */
using System;
using System.Collections.Generic;

namespace TPMConfig
{
    using System.Xml.Serialization;

    [Serializable]
    public class TpmStorageConfig
    {
        Dictionary<UInt32, TpmStorage.KeyHandle> _loadedKeys;
        Dictionary<int, TpmStorage.KeyHandle> _keyStore;
        List<TpmStorage.KeyHandle> _keyList;
        UInt32 _noOwnerNvWrite;

        static TpmStorageConfig _config;

        /// <summary>
        /// Private, so outside code gets the instance through GetInstance; the collections start
        /// empty, never null.
        /// </summary>
        TpmStorageConfig()
        {
            _keyList = new List<TpmStorage.KeyHandle>();
            _loadedKeys = new Dictionary<UInt32, TpmStorage.KeyHandle>();
            _keyStore = new Dictionary<int, TpmStorage.KeyHandle>();
        }

        /// <summary>
        /// Creates the instance on the first call and returns that same object on every later call.
        /// </summary>
        internal static TpmStorageConfig GetInstance()
        {
            if (_config == null)
            {
                _config = new TpmStorageConfig();
            }
            return _config;
        }

        /// <summary>
        /// Empties the existing collection objects instead of replacing them, so references already
        /// handed out also see the cleared state.
        /// </summary>
        public void GotClear()
        {
            _loadedKeys.Clear();
            _keyStore.Clear();
            _keyList.Clear();
            _noOwnerNvWrite = 0;
        }

        public List<TpmStorage.KeyHandle> KeyList { get { return _keyList; } set { _keyList = value; } }
        /// <summary>
        /// Both dictionaries carry XmlIgnore, so only KeyList and NoOwnerNvWrite are written to or
        /// read from XML.
        /// </summary>
        [XmlIgnore]
        public Dictionary<UInt32, TpmStorage.KeyHandle> LoadedKeys { get { return _loadedKeys; } set { _loadedKeys = value; } }
        [XmlIgnore]
        public Dictionary<int, TpmStorage.KeyHandle> KeyStore { get { return _keyStore; } set { _keyStore = value; } }
        public UInt32 NoOwnerNvWrite { get { return _noOwnerNvWrite; } set { _noOwnerNvWrite = value; } }
    }
}
