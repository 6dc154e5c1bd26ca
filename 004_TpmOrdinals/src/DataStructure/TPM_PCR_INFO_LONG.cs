/*
 * Holds the long form of PCR info and prints it one field per line. It carries a structure tag, a
 * locality byte for creation and one for release, a PCR selection for each, and a digest for each.
 * The default constructor fills every field, so ToString can run at once. The full constructor
 * takes every value except the tag, which both constructors set to the same constant.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataType;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// LayoutKind.Sequential with Pack = 1 keeps the fields in declaration order with no padding
    /// when marshaled, so reordering the fields changes that layout.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_PCR_INFO_LONG : TPM_PCR_GEN
    {
        private UInt16 _tag;
        private byte _localityAtCreation;
        private byte _localityAtRelease;
        private TPM_PCR_SELECTION _creationPCRSelection;
        private TPM_PCR_SELECTION _releasePCRSelection;
        private TPM_DIGEST _digestAtCreation;
        private TPM_DIGEST _digestAtRelease;

        public TPM_PCR_INFO_LONG()
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_PCR_INFO_LONG;
            // Creation locality defaults to TPM_LOC_ALL and release locality to TPM_LOC_ZERO,
            // while the selections and digests start as new default objects.
            _localityAtCreation = (byte)TPM_LOCALITY_SELECTION._TPM_LOCALITY_SELECTION.TPM_LOC_ALL;
            _localityAtRelease = (byte)TPM_LOCALITY_SELECTION._TPM_LOCALITY_SELECTION.TPM_LOC_ZERO;
            _creationPCRSelection = new TPM_PCR_SELECTION();
            _releasePCRSelection = new TPM_PCR_SELECTION();
            _digestAtCreation = new TPM_DIGEST();
            _digestAtRelease = new TPM_DIGEST();
        }

        /// <summary>
        /// The parameter order differs from the field order: the release digest comes before the
        /// creation digest. Arguments are stored as given, with no copies or null checks, so a null
        /// selection or digest makes ToString throw.
        /// </summary>
        public TPM_PCR_INFO_LONG(byte localityAtCreation, byte localityAtRelease, TPM_PCR_SELECTION creationPCRSelection,
            TPM_PCR_SELECTION releasePCRSelection, TPM_DIGEST digestAtRelease, TPM_DIGEST digestAtCreation)
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_PCR_INFO_LONG;
            _localityAtCreation = localityAtCreation;
            _localityAtRelease = localityAtRelease;
            _creationPCRSelection = creationPCRSelection;
            _releasePCRSelection = releasePCRSelection;
            _digestAtCreation = digestAtCreation;
            _digestAtRelease = digestAtRelease;
        }

        public override string ToString()
        {
            // The tag and both locality bytes go through Common helpers instead of being printed
            // as raw numbers.
            return "tag: " + Common.StructureTagOutput(_tag) + Common.NEW_LINE + "localityAtCreation: "
                + Common.LocalitySelectionOutput(_localityAtCreation) + Common.NEW_LINE + "localityAtRelease: "
                + Common.LocalitySelectionOutput(_localityAtRelease) + Common.NEW_LINE + "creationPCRSelection: "
                + _creationPCRSelection.ToString() + Common.NEW_LINE + "releasePCRSelection: " + _releasePCRSelection.ToString()
                + Common.NEW_LINE + "digestAtCreation: " + _digestAtCreation.ToString() + Common.NEW_LINE + "digestAtRelease: "
                + _digestAtRelease.ToString();
        }

        public UInt16 Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        public byte LocalityAtCreation
        {
            get { return _localityAtCreation; }
            set { _localityAtCreation = value; }
        }

        public byte LocalityAtRelease
        {
            get { return _localityAtRelease; }
            set { _localityAtRelease = value; }
        }

        public TPM_PCR_SELECTION CreationPCRSelection
        {
            get { return _creationPCRSelection; }
            set { _creationPCRSelection = value; }
        }

        public TPM_PCR_SELECTION ReleasePCRSelection
        {
            get { return _releasePCRSelection; }
            set { _releasePCRSelection = value; }
        }

        public TPM_DIGEST DigestAtRelease
        {
            get { return _digestAtRelease; }
            set { _digestAtRelease = value; }
        }

        public TPM_DIGEST DigestAtCreation
        {
            get { return _digestAtCreation; }
            set { _digestAtCreation = value; }
        }
    }
}
