/*
 * Holds a delegation key blob as plain fields: a tag, the public part, two digests, a
 * length-prefixed additional area, and a sensitive area with its size. It has three constructors:
 * a default one with empty parts, one built from parts the caller supplies, and a copy
 * constructor. Equality and hashing both go through ToString, so two blobs of this type are equal
 * whenever their printed fields match. Each size field sits just before the data it describes, and
 * whoever sets the two must keep them in step.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Pack = 1 leaves no padding between fields, and sequential layout follows declaration order,
    /// so moving a field changes the layout.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DELEGATE_KEY_BLOB
    {
        private ushort _tag;
        
        private TPM_DELEGATE_PUBLIC _pub;
        
        private TPM_DIGEST _integrityDigest;
        
        private TPM_DIGEST _pubKeyDigest;

        private uint _additionalSize;

        /// <summary>
        /// The Size attribute names _additionalSize as a string, so renaming that field means
        /// updating this literal too.
        /// </summary>
        [Size("_additionalSize")]
        private byte[] _additionalArea;
        
        private uint _sensitiveSize;

        private TPM_DELEGATE_SENSITIVE _sensitiveArea;

        public TPM_DELEGATE_KEY_BLOB()
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELG_KEY_BLOB;
            _pub = new TPM_DELEGATE_PUBLIC();
            _integrityDigest = new TPM_DIGEST();
            _pubKeyDigest = new TPM_DIGEST();
            _additionalSize = 0;
            // The sensitive area must exist before _sensitiveSize is set, because the size is
            // measured from that object by Pack.Size.
            _sensitiveArea = new TPM_DELEGATE_SENSITIVE();
            _sensitiveSize = Pack.Size(_sensitiveArea);
        }

        /// <summary>
        /// Stores pub and both digests by reference, so later changes to those objects show up
        /// here. Both sizes are taken as given and are not checked against the arrays.
        /// </summary>
        public TPM_DELEGATE_KEY_BLOB(TPM_DELEGATE_PUBLIC pub,TPM_DIGEST integrityDigest,TPM_DIGEST pubKeyDigest, uint additionalSize, byte[] additionalArea, uint sensitiveSize, byte[] sensitiveArea)
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELG_KEY_BLOB;
            _pub = pub;
            _integrityDigest = integrityDigest;
            _pubKeyDigest = pubKeyDigest;
            _additionalSize = additionalSize;
            _additionalArea = additionalArea;
            _sensitiveSize = sensitiveSize;
            _sensitiveArea = new TPM_DELEGATE_SENSITIVE(sensitiveArea);
        }     

        public TPM_DELEGATE_KEY_BLOB(TPM_DELEGATE_KEY_BLOB other)
        {
            // A null source returns at once, leaving the tag 0, both sizes 0 and every reference
            // field null.
            if (other == null)
            {
                return;
            }

            _tag = other._tag;

            // Each nested object is rebuilt through its own copy constructor and the array through
            // Array.Copy, so no field refers to an object of the source at this level. A null in
            // the source stays null.
            if (other._pub == null)
            {
                _pub = null;
            }
            else
            {
                _pub = new TPM_DELEGATE_PUBLIC(other._pub);
            }

            if (other._integrityDigest == null)
            {
                _integrityDigest = null;
            }
            else
            {
                _integrityDigest = new TPM_DIGEST(other._integrityDigest);
            }

            if(other._additionalArea == null)
            {
                _additionalArea = null;
            }
            else
            {
                _additionalArea = new byte[other._additionalArea.Length];
                Array.Copy(other._additionalArea, _additionalArea, other._additionalArea.Length);
            }

            if (other.PubKeyDigest == null)
            {
                _pubKeyDigest = null;
            }
            else
            {
                _pubKeyDigest = new TPM_DIGEST(other._pubKeyDigest);
            }

            if(other._sensitiveArea == null)
            {
                _sensitiveArea = null;
            }
            else
            {
                _sensitiveArea = new TPM_DELEGATE_SENSITIVE(other._sensitiveArea);
            }

            _additionalSize = other._additionalSize;
            _sensitiveSize = other._sensitiveSize;
        }

        public override bool Equals(Object other)
        {
            // Two blobs are equal only when every printed value matches, including nested parts as
            // those types print themselves.
            return other != null && GetType() == other.GetType() && ToString() == other.ToString();
        }

        public override int GetHashCode()
        {
            // Hashing the same text keeps GetHashCode consistent with Equals. Because the hash
            // changes whenever a printed field changes, a blob used as a dictionary key should not
            // be altered.
            return ToString().GetHashCode();
        }

        public override string ToString()
        {
            // object.ToString supplies the full type name, which comes first with no separator
            // before the "Tag: " label.
            return base.ToString() +
                   "Tag: " + Common.StructureTagOutput(_tag) + Common.NEW_LINE+
                   "Pub: " + _pub + Common.NEW_LINE +
                   "IntegrityDigest: " + _integrityDigest + Common.NEW_LINE+
                   "PubKeyDigest: " + _pubKeyDigest + Common.NEW_LINE+
                   "AdditionalSize: " + Common.ValueOutput(_additionalSize) + Common.NEW_LINE+
                   "AdditionalArea: " + HexEncoding.ToString(_additionalArea) + Common.NEW_LINE+
                   "SensitiveSize: " + Common.ValueOutput(_sensitiveSize) + Common.NEW_LINE+
                   "SensitiveArea: " + _sensitiveArea + Common.NEW_LINE;
        }

        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        public TPM_DELEGATE_PUBLIC Pub
        {
            get { return _pub; }
            set { _pub = value; }
        }

        public TPM_DIGEST IntegrityDigest
        {
            get { return _integrityDigest; }
            set { _integrityDigest = value; }
        }

        public TPM_DIGEST PubKeyDigest
        {
            get { return _pubKeyDigest; }
            set { _pubKeyDigest = value; }
        }

        public uint AdditionalSize
        {
            get { return _additionalSize; }
            set { _additionalSize = value; }
        }

        public byte[] AdditionalArea
        {
            get { return _additionalArea; }
            set { _additionalArea = value; }
        }

        public uint SensitiveSize
        {
            get { return _sensitiveSize;}
            set { _sensitiveSize = value; }
        }

        public TPM_DELEGATE_SENSITIVE SensitiveArea
        {
            get { return _sensitiveArea; }
            set { _sensitiveArea = value; }
        }
    }
}
