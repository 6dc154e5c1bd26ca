/*
 * Models the TPM_Delegate_VerifyDelegation request, which has no authorization trailer: after the
 * base fields it carries a 32-bit size and a delegation blob whose length is read from that size,
 * both tagged [Sha1].
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_Delegate_VerifyDelegation Request
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_Delegate_VerifyDelegationReq : TPM_ORD_REQ
   {
      [Sha1]
      [Order(Order=2)]
      private UInt32 _delegationSize;
      /// <summary>
      /// VariableSize ties this array to _delegationSize, so a 40-byte blob needs DelegationSize
      /// set to 40; neither setter updates the other.
      /// </summary>
      [Size(VariableSize="_delegationSize")]
      [Order(Order = 3)]
      [Sha1]
      private Byte[] _delegation;

      public TPM_Delegate_VerifyDelegationReq()
      {
         // Only the ordinal is set; the size stays 0 and the blob null until assigned.
         _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_VerifyDelegation;
      }

      public TPM_Delegate_VerifyDelegationReq(TpmOrdinals.TPM_HEADER header)
         : base(header)
      {
         _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_VerifyDelegation;
      }

      public override string ToString()
      {
         // No trailer line is printed, since this request type has none.
         return base.ToString()+          
         "DelegationSize: " + Common.ValueOutput(this._delegationSize) + Common.NEW_LINE +
         "Delegation: " + HexEncoding.ToString(this._delegation) + Common.NEW_LINE;
      }

      public UInt32 DelegationSize
      {
         get { return _delegationSize; }
         set { _delegationSize = value; }
      }
 
      public byte[] Delegation
      {
         get { return _delegation; }
         set { _delegation = value; }
      }
   }
}
