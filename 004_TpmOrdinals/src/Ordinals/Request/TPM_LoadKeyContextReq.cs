/*
 * Models the TPM_LoadKeyContext request, which has no authorization trailer: a 32-bit size
 * followed by a key context blob whose length is read from that size, both tagged [Sha1].
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_LoadKeyContextReq
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_LoadKeyContextReq : TPM_ORD_REQ
   {
      [Sha1]
      [Order(Order=2)]
      private UInt32 _keyContextSize;
      /// <summary>
      /// VariableSize ties this array to _keyContextSize, so the two must agree.
      /// </summary>
      [Size(VariableSize="_keyContextSize")]
      [Order(Order=3)]
      [Sha1]
      private byte[] _keyContextBlob;

      public TPM_LoadKeyContextReq()
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKeyContext;
         // The size starts at 0 while the blob stays null until set.
         this._keyContextSize = 0;
      }

      public TPM_LoadKeyContextReq(TpmOrdinals.TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKeyContext;
         this._keyContextSize = 0;
      }

      public override string ToString()
      {
         return base.ToString() +
         "KEY CONTEXT SIZE: " + Common.ValueOutput(_keyContextSize) + Common.NEW_LINE +
         "KEY CONTEXT BLOB: " + HexEncoding.ToString(_keyContextBlob) + Common.NEW_LINE;
      }

      public UInt32 KeyContextSize
      {
         get { return _keyContextSize; }
         set { _keyContextSize = value; }
      }

      /// <summary>
      /// Setting the blob doesn't change KeyContextSize; a 300-byte blob also needs KeyContextSize
      /// set to 300.
      /// </summary>
      public byte[] KeyContextBlob
      {
         get { return _keyContextBlob; }
         set { _keyContextBlob = value; }
      }
   }
}
