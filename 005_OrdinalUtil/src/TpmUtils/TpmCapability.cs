/*
 * Reads the TPM's capability properties through TpmAdmin and keeps them as read-only values. The
 * private constructor issues nine GetProperty queries one after another and stores each answer in
 * a field. GetInstance passes Singleton a delegate that calls this constructor, so callers reach
 * the object only through it. The properties just return the stored values: they show the TPM as
 * it answered when the object was built, and they never query it again.
 */
using TpmOrdinals.DataType;
using Utils;

namespace TpmUtils
{
    /// <summary>
    /// The TPM's limits, read once with TPM_GetCapability (TPM_CAP_PROPERTY) when the instance is
    /// made; GetInstance throws when the TPM refuses the queries.
    /// </summary>
    public class TpmCapability
    {
        /// <summary>
        /// These fields are written only in the constructor, and no member changes them afterwards.
        /// </summary>
        private uint _pcrNum;
        private uint _maxAuthsess;
        private uint _maxTransess;
        private uint _maxCounters;
        private uint _maxKeys;
        private uint _maxDAAsess;
        private uint _maxBufferSize;
        private uint _maxFamilyRows;
        private uint _maxDelegateRows;

        private TpmCapability()
        {
            // A throw from any query ends the constructor, so that attempt produces no
            // TpmCapability object.
            TpmAdmin admin = TpmAdmin.GetInstance();
            _pcrNum = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_PCR);
            _maxAuthsess = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_MAX_AUTHSESS);
            _maxTransess = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_MAX_TRANSESS);
            _maxCounters = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_MAX_COUNTERS);
            _maxKeys = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_MAX_KEYS);
            _maxDAAsess = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_MAX_DAASESS);
            // MaxBufferSize holds the TPM's input buffer property; no property of its own name is
            // queried.
            _maxBufferSize = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_INPUT_BUFFER);
            _maxFamilyRows = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_FAMILYROWS);
            _maxDelegateRows = admin.GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_DELEGATE_ROW);
        }

        public static TpmCapability GetInstance()
        {
            // This delegate is the only code that calls the private constructor.
            return Singleton<TpmCapability>.GetInstance(delegate()
            {
                return new TpmCapability();
            });
        }

        public uint PCRNum
        {
            get { return _pcrNum; }
        }

        public uint MaxAuthsess
        {
            get { return _maxAuthsess; }
        }

        public uint MaxTransess
        {
            get { return _maxTransess; }
        }

        public uint MaxCounters
        {
            get { return _maxCounters; }
        }

        public uint MaxKeys
        {
            get { return _maxKeys; }
        }

        public uint MaxDAAsess
        {
            get { return _maxDAAsess; }
        }

        public uint MaxBufferSize
        {
            get { return _maxBufferSize; }
        }

        public uint MaxFamilyRows
        {
            get { return _maxFamilyRows; }
        }

        public uint MaxDelegateRows
        {
            get { return _maxDelegateRows; }
        }
    }
}
