using System;
using System.Runtime.InteropServices;

namespace TpmOrdinals
{
   /// <summary>
   /// TPM_ORD_RESP_AUTH2
   /// </summary>
   /// <remarks>
   /// <para>TCG specification that this class is based on.</para>
   /// <para>Section 1.4.5, "TCG TPM Specification 1.2"</para>
   /// <para>Section 1.4.3, "TCG TSS 1.1b"</para>
   /// </remarks>
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   abstract public class TPM_ORD_RESP_AUTH2 : TPM_ORD_RESP_AUTH1
   {
      [Order(Order = 101)]
      protected TPM_TRAILER_RESP_AUTH2 _trailer2;

      /// <summary>
      /// TPM_ORD_RESP_AUTH2
      /// </summary>
      public TPM_ORD_RESP_AUTH2()
      {
         // 0x00C6 is used as the two-auth response tag; it is set after the base constructor, so
         // it replaces the tag the base set.
         _header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH2_COMMAND;
         base._trailer1 = new TPM_TRAILER_RESP_AUTH1();
         _trailer2 = new TPM_TRAILER_RESP_AUTH2();
      }

      public TPM_ORD_RESP_AUTH2(TPM_HEADER header)
         : base(header)
      {
         _header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH2_COMMAND;
         base._trailer1 = new TPM_TRAILER_RESP_AUTH1();
         _trailer2 = new TPM_TRAILER_RESP_AUTH2();
      }

      /// <summary>
      /// Authenticaton of the response blob
      /// </summary>
      public TPM_TRAILER_RESP_AUTH2 Trailer2
      {
         set { _trailer2 = value; }
         get { return _trailer2; }
      }
   }
}
