using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_SYMMETRIC_KEY.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_SYMMETRIC_KEY
    {
        // Identifies the algorithm of this key
        private uint _algId;
        
        // After decryption the structure identifies encryption scheme
        private ushort _encScheme;
        
        // Size of the description of the key in octets 
        private ushort _size;

        // Algorithm specific key parameters
        [Size(VariableSize = "_size")]
        private byte[] _data;    
       
        /// <summary>
        /// Constructor, Initialize default members.
        /// </summary>
        public TPM_SYMMETRIC_KEY()
        {
            // By default the key data stays null with a size of 0, so ToString and Equals meet a
            // null array unless Data is set.
            _algId = 0x0001;
            _encScheme = 0x0003;
            _size = 0x0000;
        }
        /// <summary>
        /// Constructor, Initializes all members with specified parameter.
        /// </summary>
        /// <param name="algId">Identifies the algorithm of this key.</param>
        /// <param name="encScheme">After decryption the structure identifies encryption scheme.</param>
        /// <param name="size">Size of the description of the key in octets.</param>
        /// <param name="data">Algorithm specific key parameters.</param>
        public TPM_SYMMETRIC_KEY(uint algId, ushort encScheme, ushort size, byte[] data)
        {
            // Size and data are stored as given, with no check that size matches data.Length.
            _algId = algId;
            _encScheme = encScheme;
            _size = size;
            _data = data;
        }
        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        /// <returns>The string which represents the TPM_SYMMETRIC_KEY data.</returns>
        public override string ToString()
        {
            return "ALG ID:" + Common.AlgorithmIdOutput(_algId) + Common.NEW_LINE +
                   "ENC SCHEME:" + Common.EncSchemeOutput(_encScheme) + Common.NEW_LINE +
                   "SIZE:" + Common.ValueOutput(_size) + Common.NEW_LINE +
                   "DATA:" + HexEncoding.ToString(_data) + Common.NEW_LINE;
        }
        /// <summary>
        /// For override GetHashCode() from Object, the hash code of TPM_SYMMETRIC_KEY.
        /// </summary>
        public override int GetHashCode()
        {
            // The hash leaves out the key bytes, so keys that differ only in data get the same
            // hash code, which Equals still tells apart.
            return _algId.GetHashCode() ^ _encScheme.GetHashCode() ^ _size.GetHashCode();
        }
        /// <summary>
        /// Determines whether the specified <see cref="object"/> is equal to the current <see>Object</see>.
        /// </summary>
        /// <param name="obj">The <see cref="object"/> to compare with the current <see>Object</see>.</param>
        /// <returns>
        /// <c>true</c> if the specified <see cref="object"/> is equal to the current <see>Object</see>; otherwise, <c>false</c>.
        /// </returns>
        public override bool Equals(object obj)
        {
            // The exact-type check means an instance of a derived type never equals a
            // TPM_SYMMETRIC_KEY.
            if( obj == null || obj.GetType() != typeof(TPM_SYMMETRIC_KEY))
            {
                return false;
            }
            TPM_SYMMETRIC_KEY item = (TPM_SYMMETRIC_KEY)obj;
            if(item._algId != _algId || item._encScheme != _encScheme || item._size != _size)
            {
                return false;
            }
            // Only the first _size bytes are compared, so trailing bytes beyond the size have no
            // effect on equality. With _size 0 the arrays are never touched.
            for(int i = 0; i < _size; i++)
            {
                if(item._data[i] != _data[i])
                {
                    return false;
                }
            }
            return true;
        }
        /// <summary>
        /// Get or set algId value.
        /// </summary>
        public uint AlgId
        {
            get { return _algId; }
            set { _algId = value; }
        }
        /// <summary>
        /// Get or set encScheme value.
        /// </summary>
        public ushort EncScheme
        {
            get { return _encScheme; }
            set { _encScheme = value; }
        }
        /// <summary>
        /// Get or set size value.
        /// </summary>
        public ushort Size
        {
            get { return _size; }
            set { _size = value; }
        }
        /// <summary>
        /// Get or set algorithm parameters.
        /// </summary>
        public byte[] Data
        {
            get { return _data; }
            set { _data = value; }
        }
    }
}
