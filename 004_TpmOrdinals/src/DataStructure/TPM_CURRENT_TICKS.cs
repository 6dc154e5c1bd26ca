using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_CURRENT_TICKS: the tick counter of the TPM, its rate and the nonce of the
    /// tick session.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_CURRENT_TICKS
    {
        private ushort _tag;
        // The number of ticks since the start of this tick session
        private ulong _currentTicks;
        // The number of microseconds per tick
        private ushort _tickRate;
        // The nonce created by the TPM when the tick session was reset
        private TPM_NONCE _tickNonce;
        /// <summary>
        /// Constructor, initialize defaults for all members.
        /// </summary>
        public TPM_CURRENT_TICKS()
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_CURRENT_TICKS;
            _tickNonce = new TPM_NONCE();
        }
        /// <summary>
        /// Copy constructor; the nonce is copied, not shared.
        /// </summary>
        public TPM_CURRENT_TICKS(TPM_CURRENT_TICKS source)
        {
            _tag = source._tag;
            _currentTicks = source._currentTicks;
            _tickRate = source._tickRate;
            _tickNonce = new TPM_NONCE(source._tickNonce);
        }
        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        public override string ToString()
        {
            return "Tag: " + Common.StructureTagOutput(_tag) + Common.NEW_LINE +
                   "CurrentTicks: " + Common.ValueOutput(_currentTicks) + Common.NEW_LINE +
                   "TickRate: " + Common.ValueOutput(_tickRate) + Common.NEW_LINE +
                   "TickNonce: " + _tickNonce.ToString() + Common.NEW_LINE;
        }
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }
        public ulong CurrentTicks
        {
            get { return _currentTicks; }
            set { _currentTicks = value; }
        }
        public ushort TickRate
        {
            get { return _tickRate; }
            set { _tickRate = value; }
        }
        public TPM_NONCE TickNonce
        {
            get { return _tickNonce; }
            set { _tickNonce = value; }
        }
    }
}
