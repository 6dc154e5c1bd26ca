/*
 * Models the TPM_CreateMigrationBlob request, which inherits two authorization trailers from
 * TPM_ORD_REQ_AUTH2. It carries a parent handle, a migration scheme, migration key authorization
 * and a length-prefixed encrypted blob, each with an Order number that fixes its place when fields
 * are sorted by FieldInfoComparer. All but the parent handle are tagged [Sha1]. Both constructors
 * reset every field to the same defaults, so a caller sets EncDataSize and EncData together before
 * the request is used.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_CreateMigrationBlob Request
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_CreateMigrationBlobReq : TPM_ORD_REQ_AUTH2
   {
      /// <summary>
      /// The parent handle carries no Sha1 tag, unlike every field after it.
      /// </summary>
      [Order(Order = 2)]
      private UInt32 _parentHandle;
      [Order(Order = 3)]
      [Sha1]
      private UInt16 _migrationType;
      [Order(Order = 4)]
      [Sha1]
      private TPM_MIGRATIONKEYAUTH _migrationKeyAuth;
      [Order(Order = 5)]
      [Sha1]
      private UInt32 _encDataSize;
      /// <summary>
      /// VariableSize names _encDataSize as this array's length, so that field must equal
      /// _encData.Length.
      /// </summary>
      [Sha1]
      [Order(Order=6)]
      [Size(VariableSize="_encDataSize")]
      private byte[] _encData;

      public TPM_CreateMigrationBlobReq()
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateMigrationBlob;
         this._parentHandle = 0;
         // The default scheme is TPM_MS_MIGRATE, value 0x0001.
         this._migrationType = (UInt16)TPM_MIGRATE_SCHEME._TPM_MIGRATE_SCHEME.TPM_MS_MIGRATE;
         this._migrationKeyAuth = new TPM_MIGRATIONKEYAUTH();
         this._encDataSize = 0;
         // Size 0 with a null array is the empty starting state.
         this._encData = null;
      }

      public TPM_CreateMigrationBlobReq(TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateMigrationBlob;
         this._parentHandle = 0;
         this._migrationType = (UInt16)TPM_MIGRATE_SCHEME._TPM_MIGRATE_SCHEME.TPM_MS_MIGRATE;
         this._migrationKeyAuth = new TPM_MIGRATIONKEYAUTH();
         this._encDataSize = 0;
         this._encData = null;
      }

      public override string ToString()
      {
         // Lists the body fields, then both trailers; the handle and scheme go through Common
         // helpers for readable output.
         return  base.ToString() +
         "ParentHandle: " + Common.KeyHandleOutput(this._parentHandle) + Common.NEW_LINE +
         "MigrationType: " + Common.MigrationTypeOutput(this._migrationType) + Common.NEW_LINE +
         "MigrationKeyAuth: " + this._migrationKeyAuth.ToString() + Common.NEW_LINE +
         "EncDataSize: " + Common.ValueOutput(this._encDataSize) + Common.NEW_LINE +
         "EncData: " + HexEncoding.ToString(_encData) + Common.NEW_LINE +
         "Trailer1: " + this._trailer1.ToString() + Common.NEW_LINE +
         "Trailer2: " + this._trailer2.ToString() + Common.NEW_LINE;
      }
   
      public UInt32 ParentHandle
      {
         get { return _parentHandle; }
         set { _parentHandle = value; }
      }

      public UInt16 MigrationType
      {
         get { return _migrationType; }
         set { _migrationType = value; }
      }

      public TPM_MIGRATIONKEYAUTH MigrationKeyAuth
      {
         get { return _migrationKeyAuth; }
         set { _migrationKeyAuth = value; }
      }

      public UInt32 EncDataSize
      {
         get { return _encDataSize; }
         set { _encDataSize = value; }
      }

      /// <summary>
      /// Setting EncData doesn't update EncDataSize; a 256-byte blob also needs EncDataSize set to
      /// 256.
      /// </summary>
      public Byte[] EncData
      {
         get { return _encData; }
         set { _encData = value; }
      }
   }
}
