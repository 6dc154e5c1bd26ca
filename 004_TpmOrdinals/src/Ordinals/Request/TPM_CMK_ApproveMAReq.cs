/*
 * Models the TPM_CMK_ApproveMA request, an authorized command that inherits one authorization
 * trailer and adds a single digest field tagged [Sha1].
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
   /// <summary>
   /// TPM_CMK_ApproveMA Request
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   public class TPM_CMK_ApproveMAReq : TPM_ORD_REQ_AUTH1
   {
      /// <summary>
      /// Order 2 sets this field's place when fields are sorted with FieldInfoComparer.
      /// </summary>
      [Sha1]
      [Order(Order = 2)]
      private TPM_DIGEST _migrationAuthorityDigest;
 
      public TPM_CMK_ApproveMAReq()               
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_ApproveMA;
         this._migrationAuthorityDigest = new TPM_DIGEST();
      }

      /// <summary>
      /// The base constructor runs before this body, so the ordinal set here holds whatever header
      /// was passed in.
      /// </summary>
      public TPM_CMK_ApproveMAReq(TpmOrdinals.TPM_HEADER header)
         : base(header)
      {
         this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_ApproveMA;
         this._migrationAuthorityDigest = new TPM_DIGEST();
      }

      public override string ToString()
      {
         // Appends the digest and the first trailer after the base text.
         return base.ToString()+
         "MigrationAuthorityDigest: " + this._migrationAuthorityDigest.ToString() + Common.NEW_LINE +
         "Trailer1: " + this._trailer1.ToString() + Common.NEW_LINE;
      }

      public TPM_DIGEST MigrationAuthorityDigest
      {
         get { return this._migrationAuthorityDigest; }
         set { this._migrationAuthorityDigest = value; }
      }
   }
}
