/*
 * Models the TPM_OSAP request, which has no authorization trailer: an entity type, an entity value
 * and an odd nonce, placed by Order 2 to 4. None of these fields is tagged [Sha1]. Both
 * constructors default to the owner entity type with value 0 and a newly created nonce, so any
 * other entity needs EntityType and EntityValue set.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_OSAP Request
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_OSAPReq : TPM_ORD_REQ
   {
      [Order(Order=2)]
      private UInt16 _entityType;
      [Order(Order = 3)]
      private UInt32 _entityValue;
      [Order(Order = 4)]
      private TPM_NONCE _nonceOddOSAP;

      public TPM_OSAPReq()
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OSAP;
         // Owner is the default entity type.
         this._entityType = (UInt16)DataType.TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_OWNER;
         this._entityValue = 0;
         this._nonceOddOSAP = new TPM_NONCE();
      }

      public TPM_OSAPReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OSAP;
         this._entityType = (UInt16)DataType.TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_OWNER;
         this._entityValue = 0;
         this._nonceOddOSAP = new TPM_NONCE();
      }

      public override string ToString()
      {
         // The entity value is printed through the key-handle formatter.
         return base.ToString() +
         "EntityType: " + Common.EntityTypeOutput(_entityType) + Common.NEW_LINE +
         "EntityValue: " + Common.KeyHandleOutput(_entityValue) + Common.NEW_LINE +
         "NonceOddOSAP: " + _nonceOddOSAP.ToString() + Common.NEW_LINE;
      }

      public UInt32 EntityValue
      {
         get { return _entityValue; }
         set { _entityValue = value; }
      }
   
      public UInt16 EntityType
      {
         get { return _entityType; }
         set { _entityType = value; }
      }

      public TPM_NONCE NonceOddOSAP
      {
         get { return _nonceOddOSAP; }
         set { _nonceOddOSAP = value; }
      }
   }
}
