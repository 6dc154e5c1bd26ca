/*
 * Models an owner delegation blob: public part, integrity digest, a sized additional area and a
 * sized sensitive area. Objects come from three constructors: empty defaults, supplied parts, or a
 * deep copy of another blob. Equality and hashing both use the ToString text, so two blobs are
 * equal exactly when every printed field matches.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
    public class TPM_DELEGATE_OWNER_BLOB
    {
        private UInt16 _tag;
        private TPM_DELEGATE_PUBLIC _pub;
        private TPM_DIGEST _integrityDigest;
        private uint _additionalSize;

        /// <summary>
        /// The Size attribute names _additionalSize as the length of this array, so the two must
        /// agree.
        /// </summary>
        [Size(VariableSize = "_additionalSize")]
        private Byte[] _additionalArea;

        private uint _sensitiveSize;
        private TPM_DELEGATE_SENSITIVE _sensitiveArea;

        #region Download
        public TPM_DELEGATE_OWNER_BLOB()
        {
            _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELEGATE_OWNER_BLOB;
            _pub = new TPM_DELEGATE_PUBLIC();
            _integrityDigest = new TPM_DIGEST();
            _additionalSize = 0;
            _sensitiveArea = new TPM_DELEGATE_SENSITIVE();
            // The sensitive size is taken from the packed size of the default sensitive area, so
            // the pair agree from the start.
            _sensitiveSize = Pack.Size(_sensitiveArea);
        }
        
        /// <summary>
        /// Neither size is checked against its data, so callers must pass additionalSize equal to
        /// additionalArea.Length. The raw sensitive bytes are parsed by the TPM_DELEGATE_SENSITIVE
        /// constructor.
        /// </summary>
        public TPM_DELEGATE_OWNER_BLOB(TPM_DELEGATE_PUBLIC pub, 
            TPM_DIGEST integrityDigest, 
            uint additionalSize, Byte[] additionalArea, 
            uint sensitiveSize, Byte[] sensitiveArea)
        {
            _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELEGATE_OWNER_BLOB;
            _pub = pub;
            _integrityDigest = integrityDigest;
            _additionalSize = additionalSize;
            _additionalArea = additionalArea;
            _sensitiveSize = sensitiveSize;
            _sensitiveArea = new TPM_DELEGATE_SENSITIVE(sensitiveArea);

        }

        /// <summary>
        /// A null source leaves this blob with tag 0, zero sizes and null parts. Otherwise each
        /// part is copied, and nulls stay null.
        /// </summary>
        public TPM_DELEGATE_OWNER_BLOB(TPM_DELEGATE_OWNER_BLOB other)
        {
            if (other == null)
                return;
            _tag = other._tag;
            if (other._pub == null)
                _pub = null;
            else
                _pub = new TPM_DELEGATE_PUBLIC(other._pub);

            if (other._integrityDigest == null)
                _integrityDigest = null;
            else
                _integrityDigest = new TPM_DIGEST(other._integrityDigest);

            if (other._additionalArea == null)
                _additionalArea = null;
            else
            {
                // A fresh array is made so later changes to either blob's additional area do not
                // show in the other.
                _additionalArea = new Byte[other._additionalArea.Length];
                Array.Copy(other._additionalArea, _additionalArea, other._additionalArea.Length);
            }

            if (other._sensitiveArea == null)
                _sensitiveArea = null;
            else
                _sensitiveArea = new TPM_DELEGATE_SENSITIVE(other._sensitiveArea);

            _additionalSize = other._additionalSize;
            _sensitiveSize = other._sensitiveSize;
        }
        #endregion
        /// <summary>
        /// Compares by the ToString text, so equality covers every printed field, including the
        /// nested public and sensitive parts.
        /// </summary>
        public override bool Equals(object other)
        {
            return other != null && this.GetType() == other.GetType() && this.ToString() == other.ToString();
        }

        /// <summary>
        /// Hashes the same text Equals compares, so equal blobs get equal hash codes.
        /// </summary>
        public override int GetHashCode()
        {
            return this.ToString().GetHashCode();
        }

        public override string ToString()
        {
            // base.ToString() is the object's default text, the type name, with no separator after
            // it. Null parts print as empty text.
            return base.ToString() +
                "Tag: " + TpmOrdinals.Utils.Common.StructureTagOutput(_tag) + Utils.Common.NEW_LINE +
                "Pub: " + _pub + Utils.Common.NEW_LINE +
                "IntegrityDigest: " + _integrityDigest + Utils.Common.NEW_LINE +
                "AdditionalSize: " + Utils.Common.ValueOutput(_additionalSize) + Utils.Common.NEW_LINE +
                "AdditionalArea: " + HexEncoding.ToString(_additionalArea) + Utils.Common.NEW_LINE +
                "SensitiveSize: " + Utils.Common.ValueOutput(_sensitiveSize) + Utils.Common.NEW_LINE +
                "SensitiveArea: " + _sensitiveArea + Utils.Common.NEW_LINE;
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
        public TPM_DELEGATE_PUBLIC Pub
        {
            get 
            {
                return _pub;
            }
            set 
            {
                _pub = value;
            }
        }

        public TPM_DIGEST IntegrityDigest
        {
            get
            {
                return _integrityDigest;
            }
            set
            {
                _integrityDigest = value;
            }
        }

        public uint AdditionalSize
        {
            get
            {
                return _additionalSize;
            }
            set
            {
                _additionalSize = value;
            }
        }

        public Byte[] AdditionalArea
        {
            get
            {
                return _additionalArea;
            }
            set
            {
                _additionalArea = value;
            }
        }

        public uint SensitiveSize
        {
            get
            {
                return _sensitiveSize;
            }
            set
            {
                _sensitiveSize = value;
            }
        }

        public TPM_DELEGATE_SENSITIVE SensitiveArea
        {
            get
            {
                return _sensitiveArea;
            }
            set
            {
                _sensitiveArea = value;
            }
        }
    }
}
