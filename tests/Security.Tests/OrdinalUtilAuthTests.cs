/*
 * Runs OrdinalUtil as a user would, feeding passwords through standard input, against a TPM
 * emulator reset by OrdinalUtilTests.FreshTpm. Owned brings the TPM to an owned state. The tests
 * then check which password each command needs, how refusals count towards the dictionary-attack
 * lock, and that a revoked EK blocks takeownership.
 */
using System;
using Xunit;

namespace Security.Tests
{
    // OrdinalUtil's commands that need TPM authorisation, run as a user runs them (passwords typed at
    // the prompts) against a fresh swtpm; the owner's password is "owner", the SRK's "srk".
    public class OrdinalUtilAuthTests
    {
        static string Run(string command, string input = "")
        {
            // All runs go through OrdinalUtilTests.Run, so this class shares its executable and
            // TPM.
            return OrdinalUtilTests.Run(command, input);
        }

        // The README's sequence up to an owner: presence, enable and activate with the TPM
        // restart, an endorsement key, then takeownership.
        static void Owned()
        {
            OrdinalUtilTests.FreshTpm();
            Run("physicalpresence");
            Assert.Contains("TPM_PhysicalEnable: TPM_SUCCESS", Run("physicalenable"));
            Assert.Contains("(state = FALSE (0x00)): TPM_SUCCESS", Run("physicalsetactivated"));
            OrdinalUtilTests.RestartTpm();
            Assert.Contains("TPM_CreateEndorsementKeyPair: TPM_SUCCESS", Run("createendorsementkeypair"));
            // Two input lines: the owner's password first, then the SRK's.
            Assert.Contains("TPM_TakeOwnership: TPM_SUCCESS", Run("takeownership", "owner\nsrk\n"));
            Assert.Contains("enabled/active/owned", Run("tpmstate"));
        }

        [Fact]
        public void OwnershipWrapKeyAndOwnerClear_WrongPasswordsRefused()
        {
            Owned();
            Assert.Contains("TPM_CreateWrapKey: TPM_SUCCESS", Run("createwrapkey", "srk\n"));
            // The wrap key is authorised by the SRK, so the owner's password is refused.
            Assert.Contains("TPM_CreateWrapKey: TPM_AUTHFAIL (0x00000001)", Run("createwrapkey", "owner\n"));
            Assert.Contains("TPM_OwnerClear: TPM_AUTHFAIL (0x00000001)", Run("ownerclear", "srk\n"));
            // The test expects readPubek to be false while the TPM is owned and true again after
            // the clear.
            Assert.Contains("readPubek = False", Run("getpermanentflags"));
            Assert.Contains("TPM_OwnerClear: TPM_SUCCESS", Run("ownerclear", "owner\n"));
            Assert.Contains("readPubek = True", Run("getpermanentflags"));
            Assert.Contains("/no-owner", Run("tpmstate"));
            // Every session was freed with its command, refused or not.
            Assert.Contains("TPM_RT_AUTH (0x00000002): \nLoaded: 0", Run("enumeratesessions"));
        }

        [Fact]
        public void OwnerEnableDisable_ResetDALock_DisableOwnerClear()
        {
            Owned();
            Assert.Contains("DisableTPM: TPM_AUTHFAIL (0x00000001)", Run("ownerdisable", "srk\n"));
            Assert.Contains("enabled/active/owned", Run("tpmstate"));
            // The refused ownerdisable counts as one failed authorisation. resetdalock then brings
            // the count back to zero.
            Assert.Contains("Current Count: 0x0001 (1)", Run("getdainfo"));
            Assert.Contains("DA Lock has been reset", Run("resetdalock", "owner\n"));
            Assert.Contains("Current Count: 0x0000 (0)", Run("getdainfo"));
            Assert.Contains("DisableTPM: TPM_SUCCESS", Run("ownerdisable", "owner\n"));
            Assert.Contains("disabled/active/owned", Run("tpmstate"));
            Assert.Contains("EnableTPM: TPM_SUCCESS", Run("ownerenable", "owner\n"));
            Assert.Contains("enabled/active/owned", Run("tpmstate"));
            Assert.Contains("TPM_DisableOwnerClear: TPM_SUCCESS", Run("disableownerclear", "owner\n"));
            // Once disableownerclear has run, ownerclear is refused even with the right password.
            Assert.Contains("TPM_OwnerClear: TPM_CLEAR_DISABLED (0x00000005)", Run("ownerclear", "owner\n"));
        }

        [Fact]
        public void RevocableEkRevokedWithItsPassword_NoEkOrOwnerRefused()
        {
            OrdinalUtilTests.FreshTpm();
            int exitCode;
            // Called through Exec instead of Run, so the exit code can be checked. With no owner
            // there is no SRK, and OSAP fails before createwrapkey runs.
            string output = OrdinalUtilTests.Exec("mono", "OrdinalUtil.exe createwrapkey", AppDomain.CurrentDomain.BaseDirectory, "srk\n", out exitCode);
            Assert.Equal(1, exitCode);
            Assert.Contains("[Error] TPM_OSAP: TPM_NOSRK (0x00000012)", output);
            // With no endorsement key, takeownership is refused.
            Assert.Contains("TPM_TakeOwnership: TPM_NO_ENDORSEMENT (0x00000023)", Run("takeownership", "owner\nsrk\n"));

            // "reset" becomes the password that later revokes this EK.
            Assert.Contains("TPM_CreateRevocableEK: TPM_SUCCESS", Run("createrevocableek", "reset\n"));
            // revoketrust also needs physical presence, which is asserted only on the next line.
            Assert.Contains("TPM_RevokeTrust: TPM_BAD_PRESENCE (0x0000002D)", Run("revoketrust", "reset\n"));
            Run("physicalpresence");
            Assert.Contains("TPM_RevokeTrust: TPM_AUTHFAIL (0x00000001)", Run("revoketrust", "other\n"));
            Assert.Contains("TPM_RevokeTrust: TPM_SUCCESS", Run("revoketrust", "reset\n"));
            Run("physicalenable");
            // After revocation there is no EK again, so ownership is still refused.
            Assert.Contains("TPM_TakeOwnership: TPM_NO_ENDORSEMENT", Run("takeownership", "owner\nsrk\n"));
        }
    }
}
