/*
 * Defines serializable classes for four TPM data structures: PCR information, per-PCR attributes,
 * a family table entry and DAA state. Each keeps its data in private fields behind plain get/set
 * properties and builds readable text in ToString from helper formatters and the ToString of its
 * nested values. TPM_PCR_ATTRIBUTES also owns a lazily built static table with one fixed entry per
 * PCR, shared by every caller. TPM_FAMILY_TABLE_ENTRY bases both equality and hashing on its
 * ToString text.
 */
using System;
using System.Runtime.InteropServices;

using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Instance fields keep declaration order with no padding: selection, release digest, creation
    /// digest.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=1)]
    [Serializable]
    public class TPM_PCR_INFO : TPM_PCR_GEN
    {
        private TPM_PCR_SELECTION _pcrSelection;
        private TPM_DIGEST _digestAtRelease;
        private TPM_DIGEST _digestAtCreation;

        /// <summary>
        /// Starts every part as a new default-constructed object, so a fresh instance can be
        /// printed before any property is set.
        /// </summary>
        public TPM_PCR_INFO()
        {
            _pcrSelection = new TPM_PCR_SELECTION();
            _digestAtRelease = new TPM_DIGEST();
            _digestAtCreation = new TPM_DIGEST();
        }

        /// <summary>
        /// Mind the parameter order: the release digest comes before the creation digest, the
        /// reverse of the order ToString prints them. The arguments are stored as given, and
        /// because ToString calls ToString on all three, each must be non-null before printing.
        /// </summary>
        public TPM_PCR_INFO(TPM_PCR_SELECTION pcrSelection, TPM_DIGEST digestAtRelease, TPM_DIGEST digestAtCreation)
        {
            _pcrSelection = pcrSelection;
            _digestAtCreation = digestAtCreation;
            _digestAtRelease = digestAtRelease;
        }

        /// <summary>
        /// Prints three lines joined by Common.NEW_LINE: selection, then creation digest, then
        /// release digest.
        /// </summary>
        public override string ToString()
        {
            return "pcr selection " + this._pcrSelection.ToString() + Common.NEW_LINE +
                "digest at creation " + this._digestAtCreation.ToString() + Common.NEW_LINE +
                "digest at release " + this._digestAtRelease.ToString();
        }

        public TPM_PCR_SELECTION PcrSelection
        {
            get
            {
                return _pcrSelection;
            }
            set
            {
                _pcrSelection = value;
            }
        }
        public TPM_DIGEST DigestAtRelease
        {
            get
            {
                return _digestAtRelease;
            }
            set
            {
                _digestAtRelease = value;
            }
        }
        public TPM_DIGEST DigestAtCreation
        {
            get
            {
                return _digestAtCreation;
            }
            set
            {
                _digestAtCreation = value;
            }
        }
    }

    /// <summary>
    /// Packed sequential layout of the three attribute bytes in declaration order; the static table
    /// field is not part of it.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    [Serializable]
    public class TPM_PCR_ATTRIBUTES
    {
        /// <summary>
        /// Backing store for the shared table; it stays null until the _TPM_PCR_ATTRIBUTES getter
        /// first runs.
        /// </summary>
        private static TPM_PCR_ATTRIBUTES[] _tpm_pcr_attributes;
        private byte _pcrReset;
        private byte _pcrExtendLocal;
        private byte _pcrResetLocal;

        /// <summary>
        /// Builds the table on the first read only; every later read finds the field set and skips
        /// the build.
        /// </summary>
        public static TPM_PCR_ATTRIBUTES[] _TPM_PCR_ATTRIBUTES
        {
            get
            {
                if (_tpm_pcr_attributes == null)
                {
                    // The size in brackets must be a compile-time constant equal to the number of
                    // initializers, so TPM_CONSTANT.TPM_NUM_PCR has to be 24 here, and changing
                    // either side alone will not compile. Indexes 0 to 15 share one set of values,
                    // while each entry from 16 up is listed on its own. For example, index 20
                    // gives PcrReset 0x01, PcrExtendLocal 0x0E and PcrResetLocal 0x14.
                    _tpm_pcr_attributes = new TPM_PCR_ATTRIBUTES[TPM_CONSTANT.TPM_NUM_PCR] { 
                        //pcr0-pcr15
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00) ,
                        new TPM_PCR_ATTRIBUTES(0x00, 0x1F, 0x00), 
                        //pcr16
                        new TPM_PCR_ATTRIBUTES(0x01, 0x1F, 0x1F), 
                        //pcr17
                        new TPM_PCR_ATTRIBUTES(0x01, 0x1C, 0x10),
                        //pcr18
                        new TPM_PCR_ATTRIBUTES(0x01, 0x1C, 0x10),
                        //pcr19
                        new TPM_PCR_ATTRIBUTES(0x01, 0x0C, 0x10),
                        //pcr20
                        new TPM_PCR_ATTRIBUTES(0x01, 0x0E, 0x14),
                        //pcr21
                        new TPM_PCR_ATTRIBUTES(0x01, 0x04, 0x04),
                        //pcr22
                        new TPM_PCR_ATTRIBUTES(0x01, 0x04, 0x04),
                        //pcr23
                        new TPM_PCR_ATTRIBUTES(0x01, 0x1F, 0x1F),
                    };
                }


                // Hands back the cached array itself, so assigning an element or setting an
                // element's properties changes what every later caller reads.
                return _tpm_pcr_attributes;
            }

        }


        public TPM_PCR_ATTRIBUTES()
        {
            _pcrReset = 0x00;
            _pcrExtendLocal = 0x00;
            _pcrResetLocal = 0x00;
        }

        /// <summary>
        /// Stores the three bytes as given, with no check on their values.
        /// </summary>
        public TPM_PCR_ATTRIBUTES(byte pcrReset, byte pcrExtendLocal, byte pcrResetLocal)
        {
            _pcrReset = pcrReset;
            _pcrExtendLocal = pcrExtendLocal;
            _pcrResetLocal = pcrResetLocal;
        }

        /// <summary>
        /// Only pcrReset goes through Common.ValueOutput; the other two bytes use default
        /// concatenation, which prints decimal, so 0x1F shows as 31.
        /// </summary>
        public override string ToString()
        {
            return "pcrReset: " + Common.ValueOutput(this._pcrReset) + Common.NEW_LINE +
                "pcrExtendLocal: " + this._pcrExtendLocal + Common.NEW_LINE +
                "pcrResetLocal: " + this._pcrResetLocal;
        }

        public byte PcrReset
        {
            get
            {
                return _pcrReset;
            }
            set
            {
                _pcrReset = value;
            }
        }
        public byte PcrExtendLocal
        {
            get
            {
                return _pcrExtendLocal;
            }
            set
            {
                _pcrExtendLocal = value;
            }
        }
        public byte PcrResetLocal
        {
            get
            {
                return _pcrResetLocal;
            }
            set
            {
                _pcrResetLocal = value;
            }
        }
    }

    [StructLayout(LayoutKind.Sequential, Pack = 1 )]
    [Serializable]
    public class TPM_FAMILY_TABLE_ENTRY
    {
        /// <summary>
        /// Both constructors set this to 0x0025. The Tag setter can still change it, and the new
        /// value then shows up in ToString, Equals and GetHashCode.
        /// </summary>
        private ushort _tag;
        private TPM_FAMILY_LABEL _familyLabel;
        private uint _familyID;
        private uint _verificationCount;
        private uint _flags;

        public TPM_FAMILY_TABLE_ENTRY()
        {
            _tag = 0x0025;
            _familyLabel = new TPM_FAMILY_LABEL();
            _familyID = 0x0;
            _verificationCount = 0x0;
            _flags = 0x0;
        }

        /// <summary>
        /// Builds a new TPM_FAMILY_LABEL from familyLabel.Label instead of keeping the caller's
        /// label object, so familyLabel must not be null. The ID, count and flags are stored as
        /// given.
        /// </summary>
        public TPM_FAMILY_TABLE_ENTRY(TPM_FAMILY_LABEL familyLabel, uint familyID, uint verificationCount, uint flags)
        {
            _tag = 0x0025;
            _familyLabel = new TPM_FAMILY_LABEL(familyLabel.Label);
            _familyID = familyID;
            _verificationCount = verificationCount;
            _flags = flags;
        }

        /// <summary>
        /// Builds five lines separated by Common.NEW_LINE. The tag and flags go through their own
        /// formatters and the two numbers through Common.ValueOutput, and this text is what Equals
        /// and GetHashCode compare.
        /// </summary>
        public override string ToString()
        {
            string ret = "";
            ret = ret + "Tag: "+ Common.TpmTagOutput(this._tag);
            ret = ret + Common.NEW_LINE;
            ret = ret + "Family Label: " + this._familyLabel.ToString();
            ret = ret + Common.NEW_LINE;
            ret = ret + "Family ID: " + Common.ValueOutput(_familyID);
            ret = ret + Common.NEW_LINE;
            ret = ret + "Verification Count: " + Common.ValueOutput(_verificationCount);
            ret = ret + Common.NEW_LINE;
            ret = ret + "Family Flags: " + Common.FamilyFlagsOutput(_flags);
            return ret;
        }

        /// <summary>
        /// Equality is judged by the type and the ToString text. Two entries of the same type that
        /// print the same are equal.
        /// </summary>
        public override bool Equals(object other)
        {
            return other != null && this.GetType() == other.GetType() && this.ToString() == other.ToString();
        }

        /// <summary>
        /// Hashes the same text that Equals compares, so equal entries get equal hash codes.
        /// Because every property is settable, changing an entry after it is used as a hash key
        /// changes its hash, and the key can no longer be found.
        /// </summary>
        public override int GetHashCode()
        {
            return this.ToString().GetHashCode();
        }

        public ushort Tag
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
        public TPM_FAMILY_LABEL FamilyLabel
        {
            get
            {
                return _familyLabel;
            }
            set
            {
                _familyLabel = value;
            }
        }
        public uint FamilyID
        {
            get
            {
                return _familyID;
            }
            set
            {
                _familyID = value;
            }
        }
        /// <summary>
        /// The property name differs from its field: it reads and writes _verificationCount.
        /// </summary>
        public uint FamilyVerificationCount
        {
            get
            {
                return _verificationCount;
            }
            set
            {
                _verificationCount = value;
            }
        }
        public uint Flags
        {
            get
            {
                return _flags;
            }
            set
            {
                _flags = value;
            }
        }
    }

    /// <summary>
    /// Packed sequential layout: tag, four digests, then the count.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=1)]
    [Serializable]
    public class TPM_DAA_TPM
    {
        private ushort _tag;
        private TPM_DIGEST _DAA_digestIssuer;
        private TPM_DIGEST _DAA_digest_v0;
        private TPM_DIGEST _DAA_digest_v1;
        private TPM_DIGEST _DAA_rekey;
        private uint _DAA_count;

        /// <summary>
        /// Sets the tag to 0x0032, creates four new default digests and starts the count at zero.
        /// </summary>
        public TPM_DAA_TPM()
        {
            _tag = 0x0032;
            _DAA_digestIssuer = new TPM_DIGEST();
            _DAA_digest_v0 = new TPM_DIGEST();
            _DAA_digest_v1 = new TPM_DIGEST();
            _DAA_rekey = new TPM_DIGEST();
            _DAA_count = 0x00000000;
        }

        /// <summary>
        /// Casts the tag to TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG, so it prints the member name when
        /// the value matches a defined member and the plain number otherwise; the count prints in
        /// decimal.
        /// </summary>
        public override string ToString()
        {
            return "Tag: " + (TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)_tag + Common.NEW_LINE +
            "DAA_DigestIssuer: " + _DAA_digestIssuer.ToString() + Common.NEW_LINE +
            "DAA_Digest_V0: " + _DAA_digest_v0.ToString() + Common.NEW_LINE +
            "DAA_Digest_V1: " + _DAA_digest_v1.ToString() + Common.NEW_LINE +
            "DAA_Rekey: " + _DAA_rekey.ToString() + Common.NEW_LINE +
            "DAA_Count: " + _DAA_count;
        }

        /// <summary>
        /// The setter accepts any ushort, and ToString then prints whatever the enum cast makes of
        /// it.
        /// </summary>
        public ushort Tag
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
        public TPM_DIGEST DAA_DigestIssuer
        {
            get
            {
                return _DAA_digestIssuer;
            }
            set
            {
                _DAA_digestIssuer = value;
            }
        }
        public TPM_DIGEST DAA_Digest_V0
        {
            get
            {
                return _DAA_digest_v0;
            }
            set
            {
                _DAA_digest_v0 = value;
            }
        }
        public TPM_DIGEST DAA_Digest_V1
        {
            get
            {
                return _DAA_digest_v1;
            }
            set
            {
                _DAA_digest_v1 = value;
            }
        }
        public TPM_DIGEST DAA_Rekey
        {
            get
            {
                return _DAA_rekey;
            }
            set
            {
                _DAA_rekey = value;
            }
        }
        public uint DAA_Count
        {
            get
            {
                return _DAA_count;
            }
            set
            {
                _DAA_count = value;
            }
        }
    }
}
