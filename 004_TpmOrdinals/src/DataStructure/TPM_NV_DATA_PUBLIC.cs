/*
 * Holds the fields of an NV data public structure: a 16-bit structure tag, an index, separate PCR
 * structures for reading and writing, an attribute set, three byte-sized flags and a data size.
 * The parameterless constructor fills in the NV_DATA_PUBLIC tag, new empty sub-structures, cleared
 * flags and zero index and size. The other constructor stores every argument unchanged. ToString
 * prints each field on its own labelled line and leaves the PCR parts blank when they are null.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_NV_DATA_PUBLIC
    {
        /// <summary>
        /// Only the default constructor sets the expected tag. Code using the full constructor must
        /// pass the right tag itself.
        /// </summary>
        private ushort _tag;
        private uint _nvIndex;
        private TPM_PCR_INFO_SHORT _pcrInfoRead;
        private TPM_PCR_INFO_SHORT _pcrInfoWrite;
        private TPM_NV_ATTRIBUTES _permission;
        /// <summary>
        /// These three flags are bytes rather than bool and hold 0 for false.
        /// </summary>
        private byte _bReadSTClear;
        private byte _bWriteSTClear;
        private byte _bWriteDefine;
        private uint _dataSize;

        public TPM_NV_DATA_PUBLIC()
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_NV_DATA_PUBLIC;
            _nvIndex = 0;
            _pcrInfoRead = new TPM_PCR_INFO_SHORT();
            _pcrInfoWrite = new TPM_PCR_INFO_SHORT();
            _permission = new TPM_NV_ATTRIBUTES();
            // Convert.ToByte(false) gives 0, so all three flags start cleared. Passing true
            // instead would store 1.
            _bReadSTClear = Convert.ToByte(false);
            _bWriteSTClear = Convert.ToByte(false);
            _bWriteDefine = Convert.ToByte(false);
            _dataSize = 0;
        }

        /// <summary>
        /// No argument is checked. A null PCR structure is accepted and prints as empty text.
        /// </summary>
        public TPM_NV_DATA_PUBLIC(ushort tag, uint nvIndex, TPM_PCR_INFO_SHORT pcrInfoRead, TPM_PCR_INFO_SHORT pcrInfoWrite, TPM_NV_ATTRIBUTES permission,
            byte bReadSTClear, byte bWriteSTClear, byte bWriteDefine, uint dataSize)
        {
            _tag = tag;
            _nvIndex = nvIndex;
            _pcrInfoRead = pcrInfoRead;
            _pcrInfoWrite = pcrInfoWrite;
            _permission = permission;
            _bReadSTClear = bReadSTClear;
            _bWriteSTClear = bWriteSTClear;
            _bWriteDefine = bWriteDefine;
            _dataSize = dataSize;
        }

        public override string ToString()
        {
            string strPcrRead = string.Empty;
            string strPcrWrite = string.Empty;
            if (_pcrInfoRead != null)
            {
                strPcrRead = _pcrInfoRead.ToString();
            }
            if (_pcrInfoWrite != null)
            {
                strPcrWrite = _pcrInfoWrite.ToString();
            }
            // Tag, index, flags and data size go through Common.ValueOutput, while the PCR parts
            // and the attribute set print through their own ToString.
            return "TAG:" + Common.ValueOutput(_tag) + Common.NEW_LINE +
                "NV INDEX:" + Common.ValueOutput(_nvIndex) + Common.NEW_LINE +
                "PCR INFO READ:" + strPcrRead +
                "PCR INFO WRITE:" + strPcrWrite + Common.NEW_LINE +
                "PERMISSION:" + _permission.ToString() + Common.NEW_LINE +
                "B READ STCLEAR:" + Common.ValueOutput(_bReadSTClear) + Common.NEW_LINE +
                "B WRITE STCLEAR:" + Common.ValueOutput(_bWriteSTClear) + Common.NEW_LINE +
                "B WRITE DEFINE:" + Common.ValueOutput(_bWriteDefine) + Common.NEW_LINE +
                "DATA SIZE:" + Common.ValueOutput(_dataSize) + Common.NEW_LINE;
        }

        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        public UInt32 NvIndex
        {
            get { return _nvIndex; }
            set { _nvIndex = value; }
        }

        public TPM_PCR_INFO_SHORT PcrInfoRead
        {
            get { return _pcrInfoRead; }
            set { _pcrInfoRead = value; }
        }

        public TPM_PCR_INFO_SHORT PcrInfoWrite
        {
            get { return _pcrInfoWrite; }
            set { _pcrInfoWrite = value; }
        }

        public TPM_NV_ATTRIBUTES Permission
        {
            get { return _permission; }
            set { _permission = value; }
        }

        /// <summary>
        /// The flag accessors pass the raw byte through, so any value from 0 to 255 can be stored,
        /// not only 0 and 1.
        /// </summary>
        public byte BReadSTClear
        {
            get { return _bReadSTClear; }
            set { _bReadSTClear = value; }
        }

        public byte BWriteSTClear
        {
            get { return _bWriteSTClear; }
            set { _bWriteSTClear = value; }
        }

        public byte BWriteDefine
        {
            get { return _bWriteDefine; }
            set { _bWriteDefine = value; }
        }

        /// <summary>
        /// The data size is a plain 32-bit value, and setting it changes no other field.
        /// </summary>
        public uint DataSize
        {
            get { return _dataSize; }
            set { _dataSize = value; }
        }
    }
}
