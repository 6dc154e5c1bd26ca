/*
 * Response base without an auth trailer. Every constructor sets the tag to TPM_TAG_RSP_COMMAND,
 * replacing any tag copied from a passed header. The uint overload also stores the ordinal.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals
{
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_ORD_RESP : TPM_ORD_GEN_RESP
   {
      public TPM_ORD_RESP()
      {
         _header.Tag = (ushort)TPM_TAG._TPM_TAG.TPM_TAG_RSP_COMMAND;
      }
      public TPM_ORD_RESP(TPM_HEADER header) : base(header)
		{
			_header.Tag = (ushort)TPM_TAG._TPM_TAG.TPM_TAG_RSP_COMMAND;
		}
      public TPM_ORD_RESP(uint ordinal)
      {
         _header.Tag = (ushort)TPM_TAG._TPM_TAG.TPM_TAG_RSP_COMMAND;
         _ordinal = ordinal;
      }
   }
}
