using System;
using System.Runtime.InteropServices;

namespace TpmOrdinals
{
   /// <summary>
   /// TPM_ORD_REQ_AUTH2
   /// </summary>
   /// <remarks>
   /// <para>TCG specification that this class is based on.</para>
   /// <para>Section 1.4.4, "TCG TPM Specification 1.2"</para>
   /// <para>Section 1.4.2, "TCG TSS 1.1b"</para>
   /// </remarks>
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   abstract public class TPM_ORD_REQ_AUTH2 : TPM_ORD_REQ_AUTH1
   {
      /// <summary>
      /// Order 101 puts the second trailer after every command field, which use low Order values,
      /// and after the first trailer.
      /// </summary>
      [Order(Order = 101)]
      protected TPM_TRAILER_REQ_AUTH2 _trailer2;

      /// <summary>
      /// TPM_ORD_REQ_AUTH2
      /// </summary>
      public TPM_ORD_REQ_AUTH2()
      {
         // The tag is set after the base constructor runs, so it overrides the single-auth tag the
         // base class sets.
         _header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH2_COMMAND;
         base._trailer1 = new TPM_TRAILER_REQ_AUTH1();
         _trailer2 = new TPM_TRAILER_REQ_AUTH2();
      }

      public TPM_ORD_REQ_AUTH2(TPM_HEADER header)
         : base(header)
      {
         _header.Tag = (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH2_COMMAND;
         base._trailer1 = new TPM_TRAILER_REQ_AUTH1();
         _trailer2 = new TPM_TRAILER_REQ_AUTH2();
      }
      public TPM_TRAILER_REQ_AUTH2 Trailer2
      {
         set { _trailer2 = value; }
         get { return _trailer2; }
      }
   }
}
