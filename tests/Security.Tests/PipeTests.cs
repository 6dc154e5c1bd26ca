/*
 * Sends Pack-built TPM commands through each TpmPipe kind and checks the parsed answers. It also
 * covers register access, power transactions and flash images through the in-process
 * TpmRemoteHost. The static constructor runs once before any test: it puts the host's helper
 * programs first on PATH, gives them a per-run folder through REMOTE_HOST_DIR, starts the host on
 * a free loopback port, and sends TPM_Startup through the basic pipe so GetRandom can succeed.
 * Pipes are fetched from the TpmPipe factories at each use rather than held in fields.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Remoting;
using System.Threading;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using TpmOrdinals.Tddl;
using TpmOrdinals.Utils;
using Xunit;

namespace Security.Tests
{
    /// <summary>
    /// Each way TpmPipe reaches the TPM (swtpm behind the driver stand-in): TDDL, TBS, the direct
    /// driver, and the remote pipe and remote direct driver through TpmRemoteHost, started in this
    /// process on a free port of 127.0.0.1. The host's power and flash programs are the stand-ins
    /// in stubs/remote, which write down to a folder of this run.
    /// </summary>
    public class PipeTests
    {
        /// <summary>
        /// Tddl is the driver path given to the pipe factories. Host is the loopback address the
        /// remote host is started on and reached at.
        /// </summary>
        private const string Tddl = @"\TDDL.dll", Host = "127.0.0.1";
        /// <summary>
        /// Chosen once, so the host started in the static constructor and every Remote() call agree
        /// on the port.
        /// </summary>
        private static readonly string Port = FreePort();
        /// <summary>
        /// A new folder name per run, so power and flash files from earlier runs cannot satisfy
        /// this run's checks.
        /// </summary>
        private static readonly string HostDir = Path.Combine(Path.GetTempPath(), "remote-host." + Guid.NewGuid().ToString("N"));

        static PipeTests()
        {
            // Prepending stubs/remote makes the host find those programs before any of the same
            // name elsewhere on PATH.
            Environment.SetEnvironmentVariable("PATH", Path.Combine(StubProcess.Stubs, "remote") + ":" + Environment.GetEnvironmentVariable("PATH"));
            Environment.SetEnvironmentVariable("REMOTE_HOST_DIR", HostDir);
            Directory.CreateDirectory(HostDir);
            TpmRemoteHost.Program.Start(Port);
            // A fresh swtpm (other tests leave it disabled or owned) starts as a chip after
            // power-on: TPM_Startup(ST_CLEAR) first.
            OrdinalUtilTests.FreshTpm(false);
            // The TPM must see Startup before it accepts other commands, as
            // RemoteRestart_TpmWaitsForStartup shows, so this runs ahead of every test.
            Basic().Open();
            Basic().TransmitData(Startup());
        }

        /// <summary>
        /// Binds port 0 so the OS picks a free loopback port, reads that port, and releases it for
        /// the host or a test to use.
        /// </summary>
        private static string FreePort()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            string port = ((IPEndPoint)listener.LocalEndpoint).Port.ToString();
            listener.Stop();
            return port;
        }

        private static TpmPipe Basic() { return TpmPipe.GetPipe(TpmPipe._PIPETYPE.BASIC, Tddl, 0); }

        private static TpmPipe Remote() { return TpmPipe.GetPipe(TpmPipe._PIPETYPE.REMOTE, Tddl, 1, Host, Port); }

        /// <summary>TPM_Startup(ST_CLEAR).</summary>
        private static byte[] Startup()
        {
            TPM_StartupReq request = new TPM_StartupReq();
            request.StartupType = (ushort)TpmOrdinals.DataType.TPM_STARTUP_TYPE._TPM_STARTUP_TYPE.TPM_ST_CLEAR;
            return Pack.ToBuffer(request, true);
        }

        /// <summary>
        /// Asks for 8 bytes, the count AssertRandom checks for.
        /// </summary>
        private static byte[] GetRandom()
        {
            TPM_GetRandomReq request = new TPM_GetRandomReq();
            request.bytesRequested = 8;
            return Pack.ToBuffer(request, true);
        }

        /// <summary>Checks the TPM's answer to GetRandom: success and the 8 bytes asked for.</summary>
        private static void AssertRandom(byte[] answer)
        {
            TPM_GetRandomResp response = new TPM_GetRandomResp();
            Assert.Equal(0u, Pack.ToObject(answer, response));
            Assert.Equal(0u, response.ReturnCode);
            Assert.Equal(8, response.randomBytes.Length);
        }

        /// <summary>Sends GetRandom from a longer buffer, naming the command's own length.</summary>
        private static void AssertRandomFromLongerBuffer(TpmPipe pipe)
        {
            // The buffer given to the pipe is 4 bytes longer than the command, and the explicit
            // length argument limits what is sent to the command itself. length goes in as the
            // receive buffer's size and comes back as the answer's size, which trims received.
            byte[] command = GetRandom();
            byte[] received = new byte[TpmPipe.MAX_MESSAGE_SIZE];
            uint length = (uint)received.Length;
            Assert.Equal(0u, pipe.TransmitData(command.Concat(new byte[4]).ToArray(), (uint)command.Length, received, ref length));
            AssertRandom(received.Take((int)length).ToArray());
        }

        [Fact]
        public void TddlPipe_CarriesCommand()
        {
            AssertRandom(Basic().TransmitData(GetRandom()));
        }

        [Fact]
        public void TbsPipe_CarriesCommand()
        {
            // The VISTA pipe type is opened through tbs.dll.
            TpmPipe pipe = TpmPipe.GetPipe(TpmPipe._PIPETYPE.VISTA, "tbs.dll", 0);
            Assert.Equal(0u, pipe.Open());
            AssertRandom(pipe.TransmitData(GetRandom()));
        }

        [Fact]
        public void DirectPipe_CarriesCommandAndCancel()
        {
            TpmPipe pipe = TpmPipe.GetDirectPipe(DriverDirect.DRIVER_INTERFACE.TDDL, new string[] { null, null });
            Assert.Equal(0u, pipe.Open());
            AssertRandom(pipe.TransmitData(GetRandom()));
            AssertRandomFromLongerBuffer(pipe);
            // The driver's cancel is reached; swtpm refuses it, which the pipe reports as 0x1087.
            Assert.Equal(0x1087u, pipe.Cancel());
            // Disposing closes the connection and forgets the pipe; a new one that was never opened
            // is disposed too.
            TpmPipe.DisposePipe(TpmPipe._PIPETYPE.DRIVERTDDL, null, 0, null, null);
            Assert.NotSame(pipe, TpmPipe.GetDirectPipe(DriverDirect.DRIVER_INTERFACE.TDDL, new string[] { null, null }));
            TpmPipe.DisposePipe(TpmPipe._PIPETYPE.DRIVERTDDL, null, 0, null, null);
        }

        [Fact]
        public void RemotePipe_CommandIsCarriedByHostsRemoteAccess()
        {
            // TpmRemoteHost runs in this process and prints to Console.Out, so that output is
            // captured here. The original writer is restored in finally even when an assertion
            // throws.
            TextWriter console = Console.Out;
            StringWriter hostOutput = new StringWriter();
            Console.SetOut(hostOutput);
            try
            {
                Remote().Open();
                AssertRandom(Remote().TransmitData(GetRandom()));
                AssertRandomFromLongerBuffer(Remote());
            }
            finally
            {
                Console.SetOut(console);
            }
            // The host echoes each command as hex, which shows the GetRandom bytes went through
            // the host's transmit path.
            Assert.Contains("Transmiting to TDD : " + HexEncoding.ToString(GetRandom()), hostOutput.ToString());
        }

        [Fact]
        public void RemoteDirectDriver_CarriesCommand()
        {
            // GetRemoteObject yields a .NET Remoting proxy to the host's driver object, so every
            // call below runs in the host.
            DriverDirectSingleton driver = DriverDirectSingleton.GetRemoteObject(Host, int.Parse(Port));
            Assert.True(RemotingServices.IsTransparentProxy(driver));
            uint handle = driver.OpenNamed(DriverDirect.FILENAME_TDDL);
            byte[] answer;
            // sendOrd returns the answer length. The answer array can be longer, so it is cut to
            // that length before parsing.
            uint length = driver.sendOrd(handle, GetRandom(), new byte[TpmPipe.MAX_MESSAGE_SIZE], out answer);
            Array.Resize(ref answer, (int)length);
            AssertRandom(answer);
            Assert.Equal(0u, driver.Close(handle));
        }

        [Fact]
        public void Registers_WrittenThroughOnePipe_ReadBackThroughTheOther()
        {
            // A value written through one pipe is read through the other, so both reach the same
            // register storage. For 0x12345678 at 0x100 the byte at 0x101 is 0x56, the
            // second-lowest byte, which means little-endian order.
            Assert.True(Basic().WriteDword(0x100, 0x12345678));
            Assert.Equal(0x12345678u, Remote().ReadDword(0x100));
            Assert.True(Remote().WriteWord(0x104, 0xBEEF));
            Assert.Equal((ushort)0xBEEF, Basic().ReadWord(0x104));
            Assert.Equal((byte)0x56, Remote().ReadByte(0x101));
        }

        /// <summary>Waits up to 10 s for the host's power stand-ins to write state down.</summary>
        private static void AssertPowerLog(string state)
        {
            // Polls every 100 ms, up to 100 times, until the host's power program has written a
            // line equal to state. The final assert then reads the file, which throws if it was
            // never created.
            string log = Path.Combine(HostDir, "power");
            for (int i = 0; i < 100 && !(File.Exists(log) && Array.IndexOf(File.ReadAllLines(log), state) >= 0); i++)
                Thread.Sleep(100);
            Assert.Contains(state, File.ReadAllLines(log));
        }

        [Fact]
        public void RemoteRestart_TpmWaitsForStartup()
        {
            // After the restart the TPM refuses GetRandom with TPM_INVALID_POSTINIT until Startup
            // is sent. It then succeeds again, and the TPM is left started for other tests.
            TpmRemotePipe pipe = (TpmRemotePipe)Remote();
            pipe.Open();
            pipe.PerformPowerTransaction(TPM_REMOTING_CONSTANT._POWER_TRANSACTION_TYPE.RESTART);
            AssertPowerLog("restart");
            TPM_GetRandomResp refused = new TPM_GetRandomResp();
            Pack.ToObject(pipe.TransmitData(GetRandom()), refused);
            Assert.Equal((uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_INVALID_POSTINIT, refused.ReturnCode);
            pipe.TransmitData(Startup());
            AssertRandom(pipe.TransmitData(GetRandom()));
        }

        [Fact]
        public void RemoteHibernate_IsWrittenDown()
        {
            ((TpmRemotePipe)Remote()).PerformPowerTransaction(TPM_REMOTING_CONSTANT._POWER_TRANSACTION_TYPE.HIBERNATE);
            AssertPowerLog("hibernate");
        }

        [Fact]
        public void RemoteFlash_VerifiesOnlyTheBurntImage()
        {
            // The images differ only in their last byte, so verification has to compare content,
            // not just length or name.
            string a = Path.Combine(HostDir, "a.bin"), b = Path.Combine(HostDir, "b.bin");
            File.WriteAllBytes(a, new byte[] { 1, 2, 3, 4 });
            File.WriteAllBytes(b, new byte[] { 1, 2, 3, 5 });
            TpmRemotePipe pipe = (TpmRemotePipe)Remote();
            pipe.BurnFlashImageOnRemoteHost(a);
            Assert.True(pipe.VerifyFlashImageOnRemoteHost(a));
            Assert.False(pipe.VerifyFlashImageOnRemoteHost(b));
        }

        [Fact]
        public void Pipes_ToMissingDriverOrNothingListening_FailWithTheirMessages()
        {
            // A port just freed has nothing listening, so the remote pipe cannot reach a host.
            string port = FreePort();
            Exception e = Assert.Throws<Exception>(() => TpmPipe.GetPipe(TpmPipe._PIPETYPE.REMOTE, Tddl, 1, Host, port));
            // Nothing is kept from the failed attempt, so a second one fails the same way.
            Assert.Throws<Exception>(() => TpmPipe.GetPipe(TpmPipe._PIPETYPE.REMOTE, Tddl, 1, Host, port));
            Exception missing = Assert.Throws<Exception>(() => TpmPipe.GetPipe(TpmPipe._PIPETYPE.BASIC, @"\NoSuchTddl.dll", 0));
            // The test assembly itself is a file that exists but is not a loadable driver.
            string notADriver = typeof(PipeTests).Assembly.Location;
            Exception unloadable = Assert.Throws<Exception>(() => TpmPipe.GetPipe(TpmPipe._PIPETYPE.BASIC, notADriver, 0));
            // The half-built pipes are finalized without ending the process.
            GC.Collect();
            GC.WaitForPendingFinalizers();
            Assert.Equal("Failed to create reference to remote object at " + Host + ":" + port + " (check if ip & port are correct)", e.Message);
            Assert.Equal(@"\NoSuchTddl.dll file not found", missing.Message);
            Assert.Equal("Cannot open DLL " + notADriver, unloadable.Message);
        }
    }
}
