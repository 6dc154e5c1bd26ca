/*
 * Holds three digests, for a migration authority, a destination key and a source key, and prints
 * them. The parameterless constructor fills each slot with a new TPM_DIGEST. The three-argument
 * constructor builds each slot through TPM_DIGEST's own TPM_DIGEST-taking constructor rather than
 * storing the caller's objects. The property setters store whatever value they are given.
 */
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.DataStructure
{
   public class TPM_CMK_AUTH
   {
      private TPM_DIGEST _migrationAuthorityDigest;
      private TPM_DIGEST _destinationKeyDigest;
      private TPM_DIGEST _sourceKeyDigest;

      public TPM_CMK_AUTH()
      {
         // Non-null defaults let ToString, which calls ToString on each digest, run on a fresh
         // instance.
         _migrationAuthorityDigest = new TPM_DIGEST();
         _destinationKeyDigest = new TPM_DIGEST();
         _sourceKeyDigest = new TPM_DIGEST();
      }

      public TPM_CMK_AUTH(TPM_DIGEST migrationAuthorityDigest, TPM_DIGEST destinationKeyDigest, TPM_DIGEST sourceKeyDigest)
      {
         _migrationAuthorityDigest = new TPM_DIGEST(migrationAuthorityDigest);
         _destinationKeyDigest = new TPM_DIGEST(destinationKeyDigest);
         _sourceKeyDigest = new TPM_DIGEST(sourceKeyDigest);
      }
      public override string ToString()
      {
         return "MigrationAuthorityDigest: " + _migrationAuthorityDigest.ToString() + "DestinationKeyDigest: " + _destinationKeyDigest.ToString() + "SourceKeyDigest: " + _sourceKeyDigest.ToString() + Common.NEW_LINE;
      }
      public TPM_DIGEST MigrationAuthorityDigest
      {
         get { return _migrationAuthorityDigest; }
         set { _migrationAuthorityDigest = value; }
      }

      public TPM_DIGEST DestinationKeyDigest
      {
         get { return _destinationKeyDigest; }
         set { _destinationKeyDigest = value; }
      }

      public TPM_DIGEST SourceKeyDigest
      {
         get { return _sourceKeyDigest; }
         set { _sourceKeyDigest = value; }
      }
   }

}
