using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_TRANSPORT_LOG_OUT.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_TRANSPORT_LOG_OUT
    {
        // Tag should be TPM_TAG_TRANSPORT_LOG_OUT
        private ushort _tag;
        /// <summary>
        /// The fields are kept in wire order under sequential layout with Pack = 1, so reordering
        /// them changes the serialized bytes.
        /// </summary>
        private TPM_CURRENT_TICKS _currentTicks;
        private TPM_DIGEST _parameters;
        private uint _locality;

        /// <summary>
        /// Constructor, Initialize defaults for all members.
        /// </summary>
        public TPM_TRANSPORT_LOG_OUT()
        {
            // The default constructor sets the tag to 0x0011 and zeroes the locality, so callers
            // only need to fill in the ticks and the digest.
            _tag = 0x0011;
            _currentTicks = new TPM_CURRENT_TICKS();
            _parameters = new TPM_DIGEST();
            _locality = 0;
        }
        /// <summary>
        /// Constructor, Initialize default TPM_CURRENT_TICKS, TPM_DIGEST and locality
        /// </summary>
        /// <param name="tag">Tag</param>
        /// <param name="currentTicks">Host platform generates tick count at each transport transaction.</param>
        /// <param name="parameters">Parameters for the transport session transaction.</param>
        /// <param name="locality">Locality modifier of the command in the TPM_TRANSPORT_INTERNAL</param>
        public TPM_TRANSPORT_LOG_OUT(ushort tag, TPM_CURRENT_TICKS currentTicks, TPM_DIGEST parameters, uint locality)
        {
            // This constructor stores the references it is given, so later changes to the passed
            // ticks or digest show up in this instance.
            _tag = tag;
            _currentTicks = currentTicks;
            _parameters = parameters;
            _locality = locality;
        }
        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="source">Source TPM_TRANSPORT_LOG_OUT</param>
        public TPM_TRANSPORT_LOG_OUT(TPM_TRANSPORT_LOG_OUT source)
        {
            // The copy constructor builds new tick and digest objects, so changing the copy's
            // nested members does not affect the source.
            _tag = source._tag;
            _currentTicks = new TPM_CURRENT_TICKS(source._currentTicks);
            _parameters = new TPM_DIGEST(source._parameters);
            _locality = source._locality;
        }
        /// <summary>
        /// Output all variables when override ToString from Object.
        /// </summary>
        /// <returns>All variables in TPM_TRANSPORT_LOG_OUT.</returns>
        public override string ToString()
        {
            // The tag and locality go through formatting helpers rather than being printed as raw
            // numbers.
            return  "Tag: " + Common.TpmTagOutput(_tag) + Common.NEW_LINE +
                    "CurrentTicks: " + _currentTicks.ToString() + Common.NEW_LINE +
                    "Parameters: " + _parameters.ToString() + Common.NEW_LINE +
                    "Locality: " + Common.LocalityOutput(_locality) + Common.NEW_LINE;
        }
        /// <summary>
        /// Get or set the tag value.
        /// </summary>
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }
        /// <summary>
        /// Parameters for the transport session transaction.
        /// </summary>
        public TPM_DIGEST Parameters
        {
            get { return _parameters; }
            set { _parameters = value; }
        }
        /// <summary>
        /// Host platform generates tick count at each transport transaction.
        /// </summary>
        public TPM_CURRENT_TICKS CurrentTicks
        {
            get { return _currentTicks; }
            set { _currentTicks = value; }
        }
        /// <summary>
        /// The locality of the command. Locality modifier of the command in the TPM_TRANSPORT_INTERNAL.
        /// </summary>
        public uint Locality
        {
            get { return _locality; }
            set { _locality = value; }
        }
    }
}
