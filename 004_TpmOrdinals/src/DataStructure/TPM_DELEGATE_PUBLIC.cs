/*
 * Holds the public part of a delegation entry: a tag, row label, PCR info, permissions, family ID
 * and verification count, in declaration order with no padding. The default constructor fills in
 * the delegate-public tag, empty nested parts and zero counters. The copy constructor rebuilds
 * each nested part so the copy does not point at the source's objects. ToString prints every
 * field, and Equals and GetHashCode are built on that text.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DELEGATE_PUBLIC
    {
        private ushort _tag;
        
        private TPM_DELEGATE_LABEL _rowLabel;
        
        private TPM_PCR_INFO_SHORT _pcrInfo;
        
        private TPM_DELEGATIONS _permissions;
        
        private uint _familyID;
        
        private uint _verificationCount;

        public TPM_DELEGATE_PUBLIC()
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELEGATE_PUBLIC;
            _rowLabel = new TPM_DELEGATE_LABEL();
            _pcrInfo = new TPM_PCR_INFO_SHORT();
            _permissions = new TPM_DELEGATIONS();
            _familyID = 0;
            _verificationCount = 0;
        }

        public TPM_DELEGATE_PUBLIC(TPM_DELEGATE_PUBLIC other)
        {
            // A null source leaves the tag 0, both counters 0 and all nested fields null.
            if (other == null)
            {
                return;
            }

            _tag = other._tag;
            if (other._rowLabel == null)
            {
                _rowLabel = null;
            }
            else
            {
                // The label is rebuilt from the source's Label value rather than through a copy
                // constructor, as the other nested parts are.
                _rowLabel = new TPM_DELEGATE_LABEL(other._rowLabel.Label);
            }

            if (other._pcrInfo == null)
            {
                _pcrInfo = null;
            }
            else
            {
                _pcrInfo = new TPM_PCR_INFO_SHORT(other._pcrInfo);
            }

            if (other._permissions == null)
            {
                _permissions = null;
            }
            else
            {
                _permissions = new TPM_DELEGATIONS(other._permissions);
            }

            // The family ID and verification count are plain values and are copied directly.
            _familyID = other._familyID;
            _verificationCount = other._verificationCount;

        }

        public override string ToString()
        {
            return "Tag: " + Common.StructureTagOutput(_tag) + Common.NEW_LINE +
                   "RowLabel: " + _rowLabel + Common.NEW_LINE +
                   "PcrInfo: " + _pcrInfo + Common.NEW_LINE +
                   "Permissions: " + _permissions + Common.NEW_LINE +
                   "FamilyID: " + Common.ValueOutput(_familyID) + Common.NEW_LINE +
                   "VerificationCount: " + Common.ValueOutput(_verificationCount) + Common.NEW_LINE;
        }

        /// <summary>
        /// Two objects count as equal when they have the same type and the same text form.
        /// </summary>
        public override bool Equals(Object other)
        {
            return other != null && GetType() == other.GetType() && ToString() == other.ToString();
        }

        public override int GetHashCode()
        {
            // Uses the same text as Equals so that equal objects hash alike; changing any field
            // changes the hash.
            return ToString().GetHashCode();
        }

        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        /// <summary>
        /// Exposes _rowLabel under the name RowLable, which is the name callers must use.
        /// </summary>
        public TPM_DELEGATE_LABEL RowLable
        {
            get { return _rowLabel; }
            set { _rowLabel = value; }
        }

        public TPM_PCR_INFO_SHORT PcrInfo
        {
            get { return _pcrInfo; }
            set { _pcrInfo = value; }
        }

        public TPM_DELEGATIONS Permissions
        {
            get { return _permissions; }
            set { _permissions = value; }
        }

        public uint FamilyID
        {
            get { return _familyID; }
            set { _familyID = value; }
        }

        public uint VerificationCount
        {
            get { return _verificationCount; }
            set { _verificationCount = value; }
        }
    }
}
