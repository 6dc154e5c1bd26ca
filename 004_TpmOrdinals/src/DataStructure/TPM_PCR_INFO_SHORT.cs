/*
 * Holds a PCR selection, a locality byte and a digest in a sequential, one-byte-packed class. The
 * default constructor fills in an empty selection, an empty digest and locality zero. The field
 * constructor stores the references it is given. The copy constructor builds new nested objects
 * through their own constructors, so the copy does not share them with the source. ToString joins
 * the three parts into one line.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;
using System.Runtime.InteropServices;

namespace TpmOrdinals.DataStructure
{    
    [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable()]
    public class TPM_PCR_INFO_SHORT
    {
        #region Member Fields
        private TPM_PCR_SELECTION _pcrSelection;
        private byte _localityAtRelease;
        private TPM_DIGEST _digestAtRelease;            
        #endregion
        //

        #region Constructors
        public TPM_PCR_INFO_SHORT()
        {
            _pcrSelection = new TPM_PCR_SELECTION();
            // The locality defaults to TPM_LOC_ZERO, the 0x01 bit.
            _localityAtRelease = (byte)TPM_LOCALITY_SELECTION._TPM_LOCALITY_SELECTION.TPM_LOC_ZERO;
            _digestAtRelease = new TPM_DIGEST();
        }

        public TPM_PCR_INFO_SHORT(
            TPM_PCR_SELECTION pcrSelection,
            byte localityAtRelease,
            TPM_DIGEST digestAtRelease)
        {
            _pcrSelection = pcrSelection;
            _localityAtRelease = localityAtRelease;
            _digestAtRelease = digestAtRelease;
        }

        /// <summary>
        /// A null argument returns at once, before any assignment. That leaves both references null
        /// and the locality at 0, not the empty objects that the default constructor would create.
        /// </summary>
        public TPM_PCR_INFO_SHORT(TPM_PCR_INFO_SHORT other)
        {
            if (other == null)
            {
                return;
            }
            // A null member in the source stays null in the copy. It is not replaced with a new
            // instance.
            if (other._pcrSelection == null)
            {
                _pcrSelection = null;
            }
            else
            {
                _pcrSelection = new TPM_PCR_SELECTION(other._pcrSelection);
            }
            _localityAtRelease = other._localityAtRelease;
            if (other._digestAtRelease == null)
            {
                _digestAtRelease = null;
            }
            else
            {
                _digestAtRelease = new TPM_DIGEST(other._digestAtRelease);
            }
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // Calls ToString on the selection and the digest without a null check. A
            // NullReferenceException results when either is null, for example on an instance
            // copied from null.
            return
                "PcrSelection " + _pcrSelection.ToString() +
                "LocalityAtRelease " + Common.LocalitySelectionOutput(_localityAtRelease) +
                "DigestAtRelease " + _digestAtRelease.ToString() +
                Common.NEW_LINE;
        }
        #endregion
        //

        #region Properties
        public TPM_PCR_SELECTION PcrSelection
        {
            get { return _pcrSelection; }
            set { _pcrSelection = value; }
        }

        public byte LocalityAtRelease
        {
            get { return _localityAtRelease; }
            set { _localityAtRelease = value; }
        }

        public TPM_DIGEST DigestAtRelease
        {
            get { return _digestAtRelease; }
            set { _digestAtRelease = value; }
        }
        #endregion
        //
    }       
}
