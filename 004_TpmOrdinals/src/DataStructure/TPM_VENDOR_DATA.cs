/*
 * Holds four integer settings named for authorization-failure lockout behaviour, taken either from
 * fixed defaults or from a byte buffer read as four 16-bit values, and formats them as labelled
 * lines. Sequential layout with Pack = 1 makes the declaration order of the fields their
 * marshalled order.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable()]

    // Summary:  Members of this structure are vendor dependent.
    // Version:  The version of this structure MUST be 1.1
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi, Pack = 1)]
    public class TPM_VENDOR_DATA
    {
        #region Private variables

        /// <summary>
        /// The buffer constructor fills these four fields in declaration order from elements 0 to
        /// 3, so reordering them changes both the layout and the decoding.
        /// </summary>
        private int _AuthFailureThreshold;
        private int _InitialLockoutTime;
        private int _LockoutIncreaseFactor;
        private int _FadeOutTime;

        #endregion

        #region Constructors

        //Constructor: Creates a TPM_VENDOR_DATA structure with default values.
        public TPM_VENDOR_DATA()
        {
            _AuthFailureThreshold = 10;
            _InitialLockoutTime = 240;
            _LockoutIncreaseFactor = 2;
            _FadeOutTime = 3600;
        }
        /// <summary>
        /// Reads only the first four values from Pack.ToUInt16Array. Any later values are ignored,
        /// fewer than four throws IndexOutOfRangeException, and each value is widened to an int in
        /// 0..65535.
        /// </summary>
        public TPM_VENDOR_DATA(byte[] buf)
        {
            ushort[] us = Pack.ToUInt16Array(buf);
            _AuthFailureThreshold = us[0];
            _InitialLockoutTime = us[1];
            _LockoutIncreaseFactor = us[2];
            _FadeOutTime = us[3];
        }
        #endregion

        #region Methods
        //Method returns a string representation of the TPM_VENDOR_DATA structure.
        public override string ToString()
        {
            // object.ToString supplies the full type name here, which runs straight into the first
            // label with no separator.
            return base.ToString()
                    + "Auth Failure Threshold: "
                    + _AuthFailureThreshold
                    + Common.NEW_LINE
                    + "Initial Lockout Time: "
                    + _InitialLockoutTime 
                    + Common.NEW_LINE
                    + "Lockout Increase Factor: "
                    + _LockoutIncreaseFactor
                    + Common.NEW_LINE
                    + "Fade Out Time : "
                    + _FadeOutTime
                    + Common.NEW_LINE;
        }

        #endregion

        #region Properties

        /// <summary>
        /// The setters accept any int, including values outside the 0..65535 range that the buffer
        /// constructor can produce.
        /// </summary>
        public int AuthFailureThreshold
        {
            get { return _AuthFailureThreshold; }
            set { _AuthFailureThreshold = value; }
        }

        public int InitialLockoutTime
        {
            get { return _InitialLockoutTime; }
            set { _InitialLockoutTime = value; }
        }

        public int LockoutIncreaseFactor
        {
            get { return _LockoutIncreaseFactor; }
            set { _LockoutIncreaseFactor = value; }
        }

        public int FadeOutTime
        {
            get { return _FadeOutTime; }
            set { _FadeOutTime = value; }
        }
        #endregion
    }
}
