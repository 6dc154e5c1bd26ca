using System;
using System.Runtime.InteropServices;
using TpmOrdinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
   /// <summary>
   /// TPM_DELEGATE_TABLE_ROW 
   /// </summary>
   /// <remarks>
   /// <para>TCG specification that this class is based on.</para>
   /// <para>Section 1.4.4, "TCG TPM Specification 1.1b"</para>
   /// <para>Section 1.4.2, "TCG TSS 32-bit 1.1.0.15"</para>
   /// </remarks>
    [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_DELEGATE_TABLE_ROW
   {
      public UInt16 _tag;
      public TPM_DELEGATE_PUBLIC _pub;
      public TPM_AUTHDATA _authValue;
     
      public TPM_DELEGATE_TABLE_ROW()
      {
         // The tag identifies the structure as a delegate table row; the other two parts start
         // empty.
         _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELEGATE_TABLE_ROW;
         this._pub = new TPM_DELEGATE_PUBLIC();
         this._authValue = new TPM_AUTHDATA();
      }
   }
}
