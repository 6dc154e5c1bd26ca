using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals
{
    [Serializable, System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
    public class TPM_ORD_REQ : TPM_ORD_GEN_REQ
    {
        /// <summary>
        /// If the command has no authentication this is used
        /// </summary>
        public TPM_ORD_REQ()
            : base()
        {
            // Tag 0xC1 marks a request with no authentication area; each constructor sets it so a
            // subclass built from any of them starts unauthenticated.
            this._header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_COMMAND;
        }

        /// <summary>
        /// Creates a structure that is assigned to the specific ordinal
        /// </summary>
        /// <param name="ordinal"></param>
        public TPM_ORD_REQ(UInt32 ordinal)
            : base()
        {
            this._header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_COMMAND;
            this._ordinal = ordinal;
        }

        /// <summary>
        /// Sets a new header to this structure and sets the header tag to the correct value
        /// </summary>
        /// <param name="header"></param>
        public TPM_ORD_REQ(TPM_HEADER header)
            : base(header)
        {
            // The tag is forced after the base copies the supplied header, so a header carrying
            // another tag is overridden here.
            this._header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_COMMAND;
        }
    }


}
