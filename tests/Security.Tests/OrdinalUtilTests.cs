/*
 * Drives the OrdinalUtil command-line tool as a separate mono process and checks its printed text
 * and exit codes against a software TPM. Exec is the single process launcher. Run wraps it for the
 * tool and demands exit code 0, so TPM refusals that the tool only prints still pass through Run.
 * FreshTpm and RestartTpm use Exec and Run to reset or power-cycle the TPM before or during a test
 * body. Tests leave the TPM in whatever state they reach, which is why each test that talks to the
 * TPM first calls FreshTpm. Pcr pulls one PCR's hex digest out of the tool's text so runs can be
 * compared.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using Xunit;

namespace Security.Tests
{
    // OrdinalUtil run as a user runs it (mono OrdinalUtil.exe <command>, answers on standard input)
    // against swtpm on TPM_PORT/TPM_CTRL_PORT; each test starts from a fresh TPM.
    public class OrdinalUtilTests
    {
        /// <summary>
        /// Runs a program with all three standard streams redirected and returns standard output
        /// followed by standard error as one string. The exit code comes back through the out
        /// parameter.
        /// </summary>
        internal static string Exec(string file, string args, string dir, string input, out int exitCode)
        {
            ProcessStartInfo info = new ProcessStartInfo(file, args);
            info.WorkingDirectory = dir;
            info.UseShellExecute = false;
            info.RedirectStandardInput = info.RedirectStandardOutput = info.RedirectStandardError = true;
            // MONO_IOMAP=all asks mono to map Windows-style path separators and letter case onto
            // the Unix file system for the child process.
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process p = Process.Start(info))
            {
                p.StandardInput.Write(input);
                // Closing standard input after writing the answers gives the tool end-of-file, so
                // it does not wait for more typed input.
                p.StandardInput.Close();
                // Both streams are read to their end before WaitForExit, so the exit code is taken
                // only after all output has been collected.
                string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
                p.WaitForExit();
                exitCode = p.ExitCode;
                return output;
            }
        }

        /// <summary>
        /// Runs one OrdinalUtil command from the test binaries' folder, feeding input as the
        /// answers to its prompts. Any exit code other than 0 fails the test, with the tool's
        /// output as the failure message.
        /// </summary>
        internal static string Run(string command, string input = "")
        {
            int exitCode;
            string output = Exec("mono", "OrdinalUtil.exe " + command, AppDomain.CurrentDomain.BaseDirectory, input, out exitCode);
            Assert.True(exitCode == 0, output);
            return output;
        }

        // swtpm on a fresh state, started; with startup false it waits for TPM_Startup.
        internal static void FreshTpm(bool startup = true)
        {
            int exitCode;
            // The start script must print nothing and exit 0. Its path comes from
            // StubProcess.Stubs, the stubs folder found by walking up from the current directory.
            Assert.True(Exec("bash", Path.Combine(StubProcess.Stubs, "tpm", "start"), ".", "", out exitCode) == "" && exitCode == 0);
            // With startup false the caller sends TPM_Startup itself, or tests what the TPM does
            // before it.
            if (startup) Assert.Contains("TPM_Startup: TPM_SUCCESS", Run("startup"));
        }

        // TPM_Init (a power cycle), then TPM_Startup(ST_CLEAR).
        internal static void RestartTpm()
        {
            int exitCode;
            // The control port defaults to 2322 when TPM_CTRL_PORT is unset. The -i request goes
            // to this control channel, not to the command port the tool uses.
            string ctrl = Environment.GetEnvironmentVariable("TPM_CTRL_PORT") ?? "2322";
            Exec("swtpm_ioctl", "--tcp 127.0.0.1:" + ctrl + " -i", ".", "", out exitCode);
            Assert.Equal(0, exitCode);
            Assert.Contains("TPM_Startup: TPM_SUCCESS", Run("startup"));
        }

        /// <summary>
        /// Returns the space-separated hex digest printed after prefix + "PCR #n = ", trimmed, or
        /// an empty string when no such line exists. Because " = " follows the number in the
        /// pattern, PCR #2 cannot match a PCR #23 line.
        /// </summary>
        static string Pcr(string output, string prefix, int pcr)
        {
            return Regex.Match(output, prefix + "PCR #" + pcr + " = ([0-9A-F ]+)").Groups[1].Value.Trim();
        }

        /// <summary>
        /// Without a command the tool prints its banner and usage and exits 1. An unknown command
        /// exits 0 but prints "Invalid command" and skips the "Done in" timing line that a handled
        /// command prints.
        /// </summary>
        [Fact]
        public void NoCommandPrintsUsage_UnknownCommandIsRefused()
        {
            int exitCode;
            string output = Exec("mono", "OrdinalUtil.exe", AppDomain.CurrentDomain.BaseDirectory, "", out exitCode);
            Assert.Equal(1, exitCode);
            Assert.Contains("TPM Ordinal Util v", output);
            Assert.Contains("OrdinalUtil usage: OrdinalUtil <command>", output);

            output = Run("NoSuchCommand");
            Assert.Contains("Invalid command", output);
            Assert.DoesNotContain("Done in", output);
        }

        [Fact]
        public void GeneralInfo_ShowsTheTpmsAnswers()
        {
            FreshTpm();
            // Each check reads one value that a freshly started TPM reports: version 1.2, no
            // owner, 16 session slots, 24 PCRs and a threshold count of 5.
            string info = Run("TPMInfo");
            Assert.Matches("Revision Version: +1\\.2\\.", info);
            Assert.Contains("TPM Vendor ID:        IBM", info);
            Assert.Matches("Done in \\d+msec", info);
            // The \n in the pattern pins the count to exactly 24, so a value such as 240 would not
            // match.
            Assert.Matches("PCR Number: +24\n", Run("tpmcapabilities"));
            string state = Run("tpmstate");
            Assert.Contains("Mode of operation:                 enabled/active/no-owner", state);
            Assert.Contains("Loaded/avail. auth sessions:       0/16", state);
            Assert.Contains("auditDigest is set to all zeros on TPM_Startup(ST_CLEAR)                                = True", Run("tpmstartupeffects"));
            Assert.Contains("physicalPresence = False", Run("getstclearflags"));
            Assert.Contains("enableRevokeEK = True", Run("getpermanentflags"));
            Assert.Contains("Threshold Count: 0x0005 (5)", Run("getdainfo"));
        }

        [Fact]
        public void CapabilityEnumeration_ListsTheResourceType()
        {
            FreshTpm();
            Assert.Contains("Resource enumeration for TPM_RT_KEY (0x00000001): \nLoaded: 0", Run("enumeratekeys"));
        }

        [Fact]
        public void StartupAndSelfTest()
        {
            // Starting without TPM_Startup makes the startup command below the first one the TPM
            // sees. The self-test commands and savestate follow it before a second startup is
            // tried.
            FreshTpm(false);
            Assert.Contains("TPM_Startup: TPM_SUCCESS", Run("startup"));
            Assert.Contains("TPM_SelfTestFull: TPM_SUCCESS", Run("selftestfull"));
            Assert.Contains("TPM_ContinueSelfTest: TPM_SUCCESS", Run("continueselftest"));
            Assert.Matches("TPM_GetTestResult: TPM_SUCCESS.*\nTestResult: N/A - [0-9A-F ]+\n", Run("gettestresult"));
            Assert.Contains("TPM_SaveState: TPM_SUCCESS", Run("savestate"));
            // A second startup is refused by the TPM, and its return code is printed.
            Assert.Contains("TPM_Startup: TPM_INVALID_POSTINIT (0x00000026)", Run("startupstate"));
        }

        [Fact]
        public void PhysicalPresenceEnableAndActivate()
        {
            FreshTpm();
            // Without physical presence asserted, PhysicalDisable is refused. The physicalpresence
            // command prints two TSC_PhysicalPresence successes, after which getstclearflags
            // reports presence and the same disable succeeds.
            Assert.Contains("TPM_PhysicalDisable: TPM_BAD_PRESENCE (0x0000002D)", Run("physicaldisable"));
            Assert.Equal(2, Regex.Matches(Run("physicalpresence"), "TSC_PhysicalPresence: TPM_SUCCESS").Count);
            Assert.Contains("physicalPresence = True", Run("getstclearflags"));
            Assert.Contains("TPM_PhysicalDisable: TPM_SUCCESS", Run("physicaldisable"));
            Assert.Contains("disable = True", Run("getpermanentflags"));
            Assert.Contains("TPM_PhysicalEnable: TPM_SUCCESS", Run("physicalenable"));

            // Deactivation takes effect only after a TPM restart.
            Assert.Contains("(state = TRUE (0x01)): TPM_SUCCESS", Run("physicalsetdeactivated"));
            Assert.Contains("enabled/active/no-owner", Run("tpmstate"));
            RestartTpm();
            Assert.Contains("enabled/inactive/no-owner", Run("tpmstate"));
            // RestartTpm resends TPM_Startup(ST_CLEAR), which resets the ST_CLEAR flags including
            // physicalPresence, so presence is asserted again before each physical command that
            // follows a restart.
            Run("physicalpresence");
            Assert.Contains("(state = FALSE (0x00)): TPM_SUCCESS", Run("physicalsetactivated"));
            RestartTpm();
            Assert.Contains("enabled/active/no-owner", Run("tpmstate"));

            Run("physicalpresence");
            Assert.Contains("TPM_SetOperatorAuth: TPM_SUCCESS", Run("setoperatorauth", "operator\n"));
            Assert.Contains("operator = True", Run("getpermanentflags"));
            // ForceClear removes the operator auth just set and leaves the TPM disabled. That is
            // why disableforceclear is refused with TPM_DISABLED until physicalenable runs.
            Assert.Contains("TPM_ForceClear: TPM_SUCCESS (0x00000000)\nTPM is cleared", Run("forceclear"));
            Assert.Contains("operator = False", Run("getpermanentflags"));
            Assert.Contains("DisableForceClear: TPM_DISABLED (0x00000007)", Run("disableforceclear"));
            Run("physicalenable");
            Assert.Contains("DisableForceClear: TPM_SUCCESS", Run("disableforceclear"));
            // Once DisableForceClear has succeeded, ForceClear is refused. The next test's
            // FreshTpm starts from a new state regardless.
            Assert.Contains("TPM_ForceClear: TPM_CLEAR_DISABLED (0x00000005)", Run("forceclear"));
        }

        [Fact]
        public void PcrReadAndExtend()
        {
            FreshTpm();
            // A fresh TPM holds zeros in PCR 5. extendrandomly prints the PCR before and after one
            // extend, and Pcr compares those two lines and then the value pcrreadall reports.
            Assert.Contains("PCR #5 = 00 00 00 00", Run("pcrread", "5\n"));
            string extend = Run("extendrandomly", "5\n");
            Assert.Contains("TPM_Extend: TPM_SUCCESS", extend);
            string after = Pcr(extend, "After TPM_Extend, ", 5);
            Assert.NotEqual(Pcr(extend, "Before TPM_Extend, ", 5), after);
            Assert.Equal(after, Pcr(Run("pcrreadall"), "", 5));

            // Locality 0 may not extend PCR 17; the TPM's refusal is printed.
            Assert.Contains("TPM_Extend: TPM_BAD_LOCALITY (0x0000003D)", Run("extendrandomly", "17\n"));
            // PCRs are numbered 0 to 23 (24 in all, as tpmcapabilities reports), so index 24 is
            // refused as a bad index.
            Assert.Contains("TPM_PCRRead: TPM_BADINDEX (0x00000002)", Run("pcrread", "24\n"));

            // After every PCR is extended, PCR 5 moves past its earlier value and PCR 23 leaves
            // zero. PCR 17 still reads all FF bytes because locality 0 cannot extend it.
            Assert.Contains("were extended with random values", Run("extendrandomlyallpcrs"));
            string all = Run("pcrreadall");
            Assert.NotEqual(after, Pcr(all, "", 5));
            Assert.NotEqual("00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00", Pcr(all, "", 23));
            Assert.Equal("FF FF FF FF FF FF FF FF FF FF FF FF FF FF FF FF FF FF FF FF", Pcr(all, "", 17));
        }

        [Fact]
        public void RandomNumbers()
        {
            FreshTpm();
            // The pattern requires exactly 16 two-digit hex bytes, each followed by a space. A
            // request for 0 bytes is accepted and reports 0.
            Assert.Matches("TPM_GetRandom: TPM_SUCCESS.*\n16 random bytes: \n([0-9A-F]{2} ){16}\n", Run("getrandom", "16\n"));
            Assert.Contains("0 random bytes", Run("getrandom", "0\n"));
            Assert.Contains("TPM_StirRandom: TPM_SUCCESS", Run("stirrandom", "32\n"));
        }

        [Fact]
        public void RefusedQueriesPrintTheTpmsReturnCode()
        {
            // Before TPM_Startup the TPM refuses everything else with TPM_INVALID_POSTINIT.
            FreshTpm(false);
            // These go through Run, so the tool still exits 0 after printing the TPM's refusal.
            Assert.Contains("TPM_GetCapability: TPM_INVALID_POSTINIT (0x00000026)", Run("tpminfo"));
            Assert.Contains("EnumerateResource Failed , returncode =  TPM_INVALID_POSTINIT", Run("enumeratekeys"));
            Assert.Contains("TPM_GetRandom: TPM_INVALID_POSTINIT", Run("getrandom", "4\n"));

            // A query whose value the tool prints directly stops with the code and exit code 1.
            int exitCode;
            // Exec is used directly because Run would fail the test on this exit code 1.
            string output = Exec("mono", "OrdinalUtil.exe tpmstate", AppDomain.CurrentDomain.BaseDirectory, "", out exitCode);
            Assert.Equal(1, exitCode);
            Assert.Contains("[Error] TPM_GetCapability: TPM_INVALID_POSTINIT (0x00000026)", output);
        }
    }
}
