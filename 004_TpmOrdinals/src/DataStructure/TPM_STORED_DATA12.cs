/*
 * Adds a structure tag and an entity type in front of the seal info and encrypted data kept by
 * TPM_STORED_GEN. The Order attributes put the tag first and the entity type second. The default
 * constructor fills in the stored-data tag and entity type 7. The other constructor passes the
 * seal info and encrypted data to the base and takes the tag and entity type as given.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_STORED_DATA12:TPM_STORED_GEN
    {
        /// <summary>
        /// TPM_STRUCTURE_TAG
        /// </summary>
        [Order(0)]
        private ushort _tag;

        /// <summary>
        /// ENTITYTYPE
        /// </summary>
        [Order(1)]
        private ushort _et;

        public TPM_STORED_DATA12()
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_STORED_DATA12;
            _et = 7;
        }

        public TPM_STORED_DATA12(ushort tag,ushort et, uint sealInfoSize, byte[] sealInfo, uint encDataSize, byte[] encData)
            : base(sealInfoSize, sealInfo, encDataSize,encData)
        {
            _tag = tag;
            _et = et;
        }

        public override string ToString()
        {
            // The tag and entity type print first, followed by whatever the base class prints.
            return "TAG:" + Common.StructureTagOutput(_tag) + Common.NEW_LINE +
                   "ET:" + Common.EntityTypeOutput(_et) + Common.NEW_LINE +
                   base.ToString();
        }

        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        public ushort Et
        {
            get { return _et; }
            set { _et = value; }
        }
    }
}
