/*
 * Builds a DAA blob record. Its tag is always set by the constructor. The label is held as a fixed
 * 16-byte ASCII field, and the additional and sensitive payloads are stored with their lengths
 * beside them. The parameterless constructor delegates to the full constructor with a 16-character
 * default label and null payloads. ToString prints the tag and resource type as enum names and the
 * byte fields as hex.
 */
namespace TpmOrdinals.DataStructure
{
    using System;
    using System.Text;
    using System.Runtime.InteropServices;
    using TpmOrdinals.DataEnum;
    using TpmOrdinals.DataType;
    using TpmOrdinals.Utils;

    /*
     * TPM_DAA_BLOB
     */
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DAA_BLOB
    {
        /*BEGIN: BASIC DATAYPE*/
        private ushort _tag;
        private uint _resourceType;
        /// <summary>
        /// Always 16 bytes after construction; shorter labels are zero-padded and longer ones
        /// truncated.
        /// </summary>
        private byte[] _label;
        private TPM_DIGEST _blobIntegrity;
        /// <summary>
        /// Set from _additionalData.Length in the constructor. The AdditionalData setter does not
        /// update it, so replacing the data later leaves this value stale.
        /// </summary>
        private uint _additionalSize;
        private byte[] _additionalData;
        private uint _sensitiveSize;
        private byte[] _sensitiveData;
        /*END: BASIC DATAYPE*/

        public TPM_DAA_BLOB() : this(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_DAA_TPM, "Default Label123", new TPM_DIGEST(), null, null)
        {
        }

        /// <summary>
        /// A null label throws at the Length check. Null payloads are accepted and become empty
        /// arrays.
        /// </summary>
        public TPM_DAA_BLOB(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE resourceType, String label, TPM_DIGEST blobIntegrity, 
            byte[] additional, byte[] sensitive)
        {
            this._tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DAA_BLOB;
            this._resourceType = (uint)resourceType;
            this._label = new byte[16];
            String labelString = label;
            // Truncates by character count. For example, a 20-character label keeps its first 16
            // characters.
            if (labelString.Length > 16)
            {
                labelString = labelString.Substring(0, 16);
            }
            // ASCII encoding yields one byte per character, with non-ASCII characters replaced, so
            // the copy never exceeds the 16 bytes kept.
            Encoding.ASCII.GetBytes(labelString).CopyTo(this._label, 0);

            // Zeroes the tail after a short label. For "abc", indices 3 to 15 are set to 0. The
            // new array is already zeroed, so this only makes the padding explicit.
            for (int i = labelString.Length; i < 16; i++)
            {
                this._label[i] = (byte)0;
            }
            this._blobIntegrity = blobIntegrity;

            if (additional == null)
            {
                this._additionalData = new byte[0];
            }
            else
            {
                this._additionalData = additional;
            }

            if (sensitive == null)
            {
                this._sensitiveData = new byte[0];
            }
            else
            {
                this._sensitiveData = sensitive;
            }

            // Sizes are taken after null was replaced by an empty array, so a null payload gives a
            // size of 0 rather than an exception.
            this._additionalSize = (uint)this._additionalData.Length;
            this._sensitiveSize = (uint)this._sensitiveData.Length;
        }

        public override String ToString()
        {
            // Values with no matching enum member print as plain numbers.
            return "Tag: " + (TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)this._tag + 
                " ResourceType: " + (TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE)this._resourceType +
                " Label : " + HexEncoding.ToString(this._label) + " BlobIntegrity: " + this._blobIntegrity + Common.NEW_LINE +
                " AdditionalSize: " + Common.ValueOutput(this._additionalSize) + " AdditionalData: " + HexEncoding.ToString(this._additionalData) + Common.NEW_LINE +
                " SensitiveSize: " + Common.ValueOutput(this._sensitiveSize) + " SensitiveData: " + HexEncoding.ToString(this._sensitiveData);
        }

        #region getter_setter

        public ushort Tag
        {
            get { return this._tag; }
            set { this._tag = value; }
        }

        public uint ResourceType
        {
            get { return this._resourceType; }
            set { this._resourceType = value; }
        }

        public byte[] Label
        {
            get { return this._label; }
            set { this._label = value; }
        }

        public TPM_DIGEST BlobIntegrity
        {
            get { return this._blobIntegrity; }
            set { this._blobIntegrity = value; }
        }

        public uint AdditionalSize
        {
            get { return this._additionalSize; }
            set { this._additionalSize = value; }
        }

        public byte[] AdditionalData
        {
            get { return this._additionalData; }
            set { this._additionalData = value; }
        }

        public uint SensitiveSize
        {
            get { return this._sensitiveSize; }
            set { this._sensitiveSize = value; }
        }

        public byte[] SensitiveData
        {
            get { return this._sensitiveData; }
            set { this._sensitiveData = value; }
        }

        #endregion
    }
}
