/*
 * Holds the TPM_DA_INFO structure as a class whose fields are declared in wire order and width,
 * packed with no padding (Pack = 1). The constructor presets only the structure tag and a fresh
 * action object. Both counts, the state, the depend value and the vendor data size start at 0, and
 * the vendor data starts null. The vendor data array and _vendorDataSize are set through separate
 * properties and neither setter updates the other, so a caller has to keep the size equal to the
 * array length. ToString renders every field for debugging, in a different order from the layout.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// TPM_DA_INFO
    /// typedef struct tdTPM_DA_INFO
    /// {
    ///     TPM_STRUCTURE_TAG tag;
    ///     BYTE state;
    ///     UINT16 currentCount;
    ///     UINT16 thresholdCount;
    ///     TPM_DA_ACTION_TYPE actionAtThreshold;
    ///     UINT32 actionDependValue;
    ///     UINT32 vendorDataSize;
    /// [size_is(vendorDataSize)]
    ///     BYTE * vendorData;
    /// } TPM_DA_INFO;
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DA_INFO
    {
        /// <summary>
        /// Kept as a raw UInt16 rather than the tag enum so it has a fixed two-byte width; ToString
        /// casts it back to the enum for display, and a value with no enum member prints as its
        /// number.
        /// </summary>
        private UInt16 _tag;
        private Byte _state;
        private UInt16 _currentCount;
        private UInt16 _thresholdCount;
        private TPM_DA_ACTION_TYPE _actionAtThreshold;
        private UInt32 _actionDependValue;
        private UInt32 _vendorDataSize;
        /// <summary>
        /// The array length is taken from the field named in this string, so renaming
        /// _vendorDataSize means updating the string as well.
        /// </summary>
        [Size(VariableSize = "_vendorDataSize")]
        private byte[] _vendorData;

        public TPM_DA_INFO()
        {
            // Only the tag gets a non-default value here; every other numeric field keeps its
            // default of 0.
            _tag = (UInt16)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DA_INFO;
            _actionAtThreshold = new TPM_DA_ACTION_TYPE();
        }

        /// <summary>
        /// Write the contents to a string suitable for debugging or displaying
        /// in a message box
        /// </summary>
        public override String ToString()
        {
            // The base here is object, so the text begins with the type's full name, directly
            // followed by "Tag: " with no separator.
            return base.ToString() + "Tag: " +
                ((TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)_tag).ToString()
                + Common.NEW_LINE + "State: " + _state.ToString()
                + Common.NEW_LINE + "Action At Threshold: " + _actionAtThreshold.ToString()
                + Common.NEW_LINE + "Vendor Data Size : " + Common.ValueOutput( _vendorDataSize )
                + Common.NEW_LINE + "Vendor Data: " + HexEncoding.ToString(_vendorData)
                + Common.NEW_LINE + "Current Count: " + Common.ValueOutput(_currentCount)
                + Common.NEW_LINE + "Threshold Count: " + Common.ValueOutput( _thresholdCount)
                + Common.NEW_LINE + "Action Depend value: " + Common.ValueOutput( _actionDependValue)
                + Common.NEW_LINE;
        }

        public UInt16 Tag
        {
            get
            {
                return _tag;
            }
            set
            {
                _tag = value;
            }
        }

        public Byte State
        {
            get
            {
                return _state;
            }
            set
            {
                _state = value;
            }
        }

        public UInt16 CurrentCount
        {
            get
            {
                return _currentCount;
            }
            set
            {
                _currentCount = value;
            }
        }

        public UInt16 ThresholdCount
        {
            get
            {
                return _thresholdCount;
            }
            set
            {
                _thresholdCount = value;
            }
        }

        public TPM_DA_ACTION_TYPE ActionAtThreshold
        {
            get
            {
                return _actionAtThreshold;
            }
            set
            {
                _actionAtThreshold = value;
            }
        }

        public UInt32 ActionDependValue
        {
            get
            {
                return _actionDependValue;
            }
            set
            {
                _actionDependValue = value;
            }
        }

        public UInt32 VendorDataSize
        {
            get
            {
                return _vendorDataSize;
            }
            set
            {
                _vendorDataSize = value;
            }
        }

        public byte[] VendorData
        {
            get
            {
                return _vendorData;
            }
            set
            {
                _vendorData = value;
            }
        }
    }
}
