/*
 * Response base with one auth trailer at Order 100, after any payload fields. Every constructor
 * forces the tag to TPM_TAG_RSP_AUTH1_COMMAND, overriding a tag copied from a passed header, and
 * creates a new trailer. The uint overload also stores the ordinal; the header overload leaves it
 * at 0.
 */
using System;
using System.Runtime.InteropServices;

namespace TpmOrdinals
{
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_ORD_RESP_AUTH1 : TPM_ORD_GEN_RESP
   {
      [Order(Order = 100)]
      protected TPM_TRAILER_RESP_AUTH1 _trailer1;
      public TPM_ORD_RESP_AUTH1()
      {
         _header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH1_COMMAND;
         _trailer1 = new TPM_TRAILER_RESP_AUTH1();
      }
      public TPM_ORD_RESP_AUTH1(uint ordinal)
      {
         _header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH1_COMMAND;
         _trailer1 = new TPM_TRAILER_RESP_AUTH1();
         _ordinal = ordinal;
      }

      public TPM_ORD_RESP_AUTH1(TPM_HEADER header) : base(header)
      {
         _header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH1_COMMAND;
         _trailer1 = new TPM_TRAILER_RESP_AUTH1();
      }

      public TPM_TRAILER_RESP_AUTH1 Trailer1
      {
         get { return _trailer1; }
         set { _trailer1 = value; }
      }

   }
}
