/*
 * Models the TPM_KeyControlOwner request with one inherited authorization trailer. Its body,
 * sorted by Order 2 to 5, is a key handle, a public key, a 32-bit bit name and a one-byte bit
 * value. The handle is the only field without a [Sha1] tag. Both constructors zero the numeric
 * fields and create an empty TPM_PUBKEY.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_KeyControlOwner Request
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_KeyControlOwnerReq : TPM_ORD_REQ_AUTH1
   {
      /// <summary>
      /// The handle lacks the Sha1 tag that the three following fields carry.
      /// </summary>
      [Order(Order = 2)]
      private UInt32 _keyHandle;
      [Order(Order = 3)]
      [Sha1]
      private TPM_PUBKEY _pubKey;
      [Sha1]
      [Order(Order = 4)]
      private UInt32 _bitName;
      /// <summary>
      /// Stored as a single byte, unlike the 32-bit fields before it.
      /// </summary>
      [Order(Order = 5)]
      [Sha1]
      private byte _bitValue;

      /// <summary>
      /// TPM_KeyControlOwnerReq Request
      /// </summary>
      public TPM_KeyControlOwnerReq()
      {
         _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_KeyControlOwner;
         this._keyHandle = 0;
         this._pubKey = new TPM_PUBKEY();
         this._bitName = 0;
         this._bitValue = 0;
      }

      public TPM_KeyControlOwnerReq(TpmOrdinals.TPM_HEADER header)
         : base(header)
      {
         _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_KeyControlOwner;
         this._keyHandle = 0;
         this._pubKey = new TPM_PUBKEY();
         this._bitName = 0;
         this._bitValue = 0;
      }

      public override string ToString()
      {
         // Fields are concatenated with no line breaks between them; a single NEW_LINE ends the
         // text.
         return base.ToString() +
         "KeyHandle: " + Common.ValueOutput(_keyHandle) +
         "PubKey: " + _pubKey.ToString() +
         "BitName: " + Common.ValueOutput(_bitName) +
         "BitValue: " + Common.ValueOutput(_bitValue) +
         "TrailerAuth1:" + _trailer1.ToString() +
         Common.NEW_LINE;
      }

      public UInt32 KeyHandle
      {
         get { return _keyHandle; }
         set { _keyHandle = value; }
      }

      public TPM_PUBKEY PubKey
      {
         get { return _pubKey; }
         set { _pubKey = value; }
      }

      public UInt32 BitName
      {
         get { return _bitName; }
         set { _bitName = value; }
      }

      public byte BitValue
      {
         get { return _bitValue; }
         set { _bitValue = value; }
      }
   }
}
