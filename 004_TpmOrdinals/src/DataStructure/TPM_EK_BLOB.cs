using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_EK_BLOB.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_EK_BLOB
    {
        // sequence of octets that represent tag
        private ushort _tag;
        /// <summary>
        /// The fields keep wire order under Pack = 1: tag, type, size, and then the blob whose
        /// length is _blobSize.
        /// </summary>
        private ushort _ekType;
        private uint _blobSize;
        [Size(VariableSize = "_blobSize")]
        private byte[] _blob;

        /// <summary>
        /// Constrution , initialize TPM_EK_BLOB
        /// </summary>
        public TPM_EK_BLOB()
        {
            // The tag is set in every constructor path, and the type, size and blob stay at 0 or
            // null until they are assigned.
            _tag = 0x000C;
        }
        /// <summary>
        /// Constrution , initialize TPM_EK_BLOB
        /// </summary>
        /// <param name="ekType"></param>
        public TPM_EK_BLOB(ushort ekType) : this()
        {
           _ekType = ekType;
        }
        /// <summary>
        /// In this version we need to pass the blob as an object TPM_EK_BLOB_ACTIVATE or TPM_EK_BLOB_AUTH
        /// Constrution , initialize TPM_EK_BLOB
        /// </summary>
        /// <param name="ekBlob"></param>
        public TPM_EK_BLOB(object ekBlob) : this()
        {
            // Only the exact types TPM_EK_BLOB_AUTH and TPM_EK_BLOB_ACTIVATE set a type; any other
            // object gets type 0 but is still packed into the blob.
            if (ekBlob.GetType() == typeof(TPM_EK_BLOB_AUTH)) _ekType = (ushort)TPM_EK_TYPE._TPM_EK_TYPE.TPM_EK_TYPE_AUTH;
            else if (ekBlob.GetType() == typeof(TPM_EK_BLOB_ACTIVATE)) _ekType = (ushort)TPM_EK_TYPE._TPM_EK_TYPE.TPM_EK_TYPE_ACTIVATE;
            else _ekType = 0;
            // The object is packed before the size is set, so _blobSize always equals the packed
            // length; a null ekBlob throws at the GetType call above.
            _blob = Pack.ToBuffer(ekBlob);
            _blobSize = (uint)_blob.Length;
        }
        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        /// <returns>The string which represents the TPM_EK_BLOB data.</returns>
        public override string ToString()
        {
            return  "Tag: " + (TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)_tag + Common.NEW_LINE +
                    "Blob Type: " + (TPM_EK_TYPE._TPM_EK_TYPE)_ekType + 
                    Common.NEW_LINE +
                    "Blob Size: " + Common.ValueOutput(_blobSize) +
                    " Blob: " + HexEncoding.ToString(_blob);

        }

        /// <summary>
        /// Get or set tag value.
        /// </summary>
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }
        /// <summary>
        /// Get or set ekType value.
        /// </summary>
        public ushort EkType
        {
            get { return _ekType; }
            set { _ekType = value; }
        }
        /// <summary>
        /// Get or set blobSize value.
        /// </summary>
        public uint BlobSize
        {
            get { return _blobSize; }
            set { _blobSize = value; }
        }
        /// <summary>
        /// Get or set blob value.
        /// </summary>
        public byte[] Blob
        {
            get { return _blob; }
            set { _blob = value; }
        }
    }
}
