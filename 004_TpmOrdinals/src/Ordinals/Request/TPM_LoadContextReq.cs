/*
 * Holds the fields of a LoadContext command request, which has no authorization trailer, and
 * renders them as labeled text. The context size starts as the packed size of a default
 * TPM_CONTEXT_BLOB. Pack.Size measures a separate instance from the one stored, so the size and
 * the blob agree only while the blob stays at its defaults.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_LoadContextReq : TPM_ORD_REQ
    {
        /// <summary>
        /// The entity handle has no [Sha1] tag; the keep flag, size and blob after it all do.
        /// </summary>
        [Order(Order = 2)]
        private UInt32 _entityHandle;

        [Order(Order = 3)]
        [Sha1]
        private byte _keepHandle;

        [Order(Order = 4)]
        [Sha1]
        private UInt32 _contextSize;

        /// <summary>
        /// No Size attribute links this blob to _contextSize, so replacing ContextBlob with a blob
        /// of another packed length needs ContextSize set to its Pack.Size result.
        /// </summary>
        [Sha1]
        [Order(Order = 5)]
        private TPM_CONTEXT_BLOB _contextBlob;

        public TPM_LoadContextReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadContext;
            _entityHandle = 0x00;
            _keepHandle = 0x00;
            _contextSize = Pack.Size(new TPM_CONTEXT_BLOB());
            _contextBlob = new TPM_CONTEXT_BLOB();
        }

        public TPM_LoadContextReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadContext;
            _entityHandle = 0x00;
            _keepHandle = 0x00;
            _contextSize = Pack.Size(new TPM_CONTEXT_BLOB());
            _contextBlob = new TPM_CONTEXT_BLOB();
        }

        public override String ToString()
        {
            return base.ToString()
                + "EntityHandle: " + Common.ValueOutput(_entityHandle) + Common.NEW_LINE
                + "KeepHandle: " + Common.TpmBoolOutput(_keepHandle) + Common.NEW_LINE
                + "ContextSize: " + Common.ValueOutput(_contextSize) + Common.NEW_LINE
                + "ContextBlob: " + _contextBlob.ToString() + Common.NEW_LINE
                ;
        }

        public uint EntityHandle
        {
            get { return _entityHandle; }
            set { _entityHandle = value; }
        }

        public byte KeepHandle
        {
            get { return _keepHandle; }
            set { _keepHandle = value; }
        }

        public uint ContextSize
        {
            get { return _contextSize; }
            set { _contextSize = value; }
        }

        public TPM_CONTEXT_BLOB ContextBlob
        {
            get { return _contextBlob; }
            set { _contextBlob = value; }
        }

    }
}
