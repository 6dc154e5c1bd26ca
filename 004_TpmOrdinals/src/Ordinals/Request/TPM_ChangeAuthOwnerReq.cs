/*
 * Holds the ChangeAuthOwner request. To the inherited header, ordinal and single auth trailer it
 * adds a protocol ID, the new authorization value and an entity type. Both constructors preset the
 * ordinal, the protocol TPM_PID_ADCP and the entity type TPM_ET_OWNER, and create an empty
 * TPM_AUTHDATA. ToString prints the base text, these three fields and then the trailer.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
   public class TPM_ChangeAuthOwnerReq : TPM_ORD_REQ_AUTH1
   {
      /// <summary>
      /// Orders 2 to 4 rank these fields after the header (0) and the ordinal (1) and before the
      /// trailer (100) from TPM_ORD_REQ_AUTH1. All three are marked [Sha1], like the ordinal.
      /// </summary>
      [Sha1]
      [Order(Order = 2)]
      private  UInt16 _protocolID;
      [Sha1]
      [Order(Order = 3)]
      private TPM_AUTHDATA _newAuth;
      [Sha1]
      [Order(Order = 4)]
      private UInt16 _entityType;
      public TPM_ChangeAuthOwnerReq()
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthOwner;
         _protocolID = (UInt16)TPM_PROTOCOL_ID._TPM_PROTOCOL_ID.TPM_PID_ADCP;
         _newAuth = new TPM_AUTHDATA();
         _entityType = (UInt16)TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_OWNER;
		}
      /// <summary>
      /// Only the passed header's Size survives. TPM_ORD copies Size and Tag, TPM_ORD_REQ_AUTH1
      /// then overwrites Tag with TPM_TAG_RQU_AUTH1_COMMAND, and the ordinal that TPM_ORD_GEN_REQ
      /// sets to 0 is replaced here.
      /// </summary>
      public TPM_ChangeAuthOwnerReq(TPM_HEADER header) : base(header)
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthOwner;
         _protocolID = (UInt16)TPM_PROTOCOL_ID._TPM_PROTOCOL_ID.TPM_PID_ADCP;
         _newAuth = new TPM_AUTHDATA();
         _entityType = (UInt16)TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_OWNER;
		}
      
      public override string ToString()
      {
         return base.ToString()
                + "ProtocolID: " + Common.ProtocolIdOutput(_protocolID) + Common.NEW_LINE
                + "NewAuth: " + _newAuth.ToString() + Common.NEW_LINE
                + "EntityType: " + Common.EntityTypeOutput(_entityType) + Common.NEW_LINE
                + "TrailerAuth1: " + _trailer1.ToString() + Common.NEW_LINE;
      }

      public UInt16 ProtocolID
      {
         get { return _protocolID; }
         set { _protocolID = value; }
      }
      public TPM_AUTHDATA NewAuth
      {
         get { return _newAuth; }
         set { _newAuth = value; }
      }
      public UInt16 EntityType
      {
         get { return _entityType; }
         set { _entityType = value; }
      }
   }
}
