/*
 * Models the TPM_DirWriteAuth request: one inherited authorization trailer and, in Order 2 and 3,
 * a 32-bit DIR index and a digest of the new contents, both tagged [Sha1].
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_DirWriteAuth Request
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_DirWriteAuthReq : TPM_ORD_REQ_AUTH1
   {
      [Sha1]
      [Order(Order = 2)]
      private UInt32 _dirIndex;
      [Order(Order = 3)]
      [Sha1]
      private TPM_DIGEST _newContents;
      /// <summary>
      /// Both constructors start with index 0 and a freshly created digest.
      /// </summary>
      public TPM_DirWriteAuthReq()
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DirWriteAuth;
         this._dirIndex = 0;
         this._newContents = new TPM_DIGEST();
      }
      public TPM_DirWriteAuthReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DirWriteAuth;
         this._dirIndex = 0;
         this._newContents = new TPM_DIGEST();
      }

      public override string ToString()
      {
         // Fields are joined with no line breaks between them; only the end gets Common.NEW_LINE.
         return base.ToString() + "DIR INDEX:" + Common.ValueOutput(_dirIndex) + "NEW CONTENTS: " + _newContents.ToString() + "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE;
      }

      public UInt32 dirIndex
      {
         set { _dirIndex = value; }
         get { return _dirIndex; }
      }

      public TPM_DIGEST newContents
      {
         set { _newContents = value; }
         get { return _newContents; }
      }
   }
}
