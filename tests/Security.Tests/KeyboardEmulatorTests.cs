/*
 * Drives KeyboardEmulator against a scripted serial device and reads back one line per byte it
 * received. The device is shared by both tests through the class fixture, so each test must read
 * exactly as many lines as it sends bytes, or the next test reads the leftovers.
 */
using System.IO;
using System.Linq;
using Utils;
using Xunit;
using Keys = Utils.KeyboardEmulator.Keys;

namespace Security.Tests
{
    /// <summary>The emulator box on COM1 (in the current folder); the runner needs stubs/keyboard/bin/ptyserial.so preloaded.</summary>
    public class KeyboardDevice : StubProcess
    {
        public KeyboardDevice() : base("python3", Path.Combine(Stubs, "keyboard", "device.py") + " COM1") { }
    }

    public class KeyboardEmulatorTests : IClassFixture<KeyboardDevice>
    {
        private readonly KeyboardDevice _device;
        private readonly KeyboardEmulator _keyboard = new KeyboardEmulator();

        public KeyboardEmulatorTests(KeyboardDevice device) { _device = device; }

        /// <summary>The codes the device got, in hex, one per key.</summary>
        private string Received(int count)
        {
            // Reads count lines in order and keeps the first two characters of each, the hex code,
            // joined by spaces.
            return string.Join(" ", Enumerable.Range(0, count).Select(i => _device.ReadLine().Substring(0, 2)));
        }

        [Fact]
        public void KeysBytesAndTextReachTheDevice()
        {
            _keyboard.SendData(Keys.F1);
            _keyboard.SendData((byte)Keys.ENTER);
            _keyboard.SendData(new byte[] { (byte)Keys.Arr_UP, (byte)Keys.ESC });
            _keyboard.SendData("a1");
            // Six bytes from four overloads: a key, a key cast to a byte, a two-byte array, and
            // the text "a1" sent as its character codes 61 and 31.
            Assert.Equal("A0 0D D5 1B 61 31", Received(6));
        }

        [Fact]
        public void CombinationsWrapTheKeyInPressAndRelease()
        {
            _keyboard.SendCtrlP();
            _keyboard.SendCtrlWithKey(Keys.C_c);
            _keyboard.AltCtrlDel();
            // Each combination is expected to send modifier codes, then the key, then codes that
            // differ from the opening ones by 0x10. For example, SendCtrlP gives 84 70 94.
            Assert.Equal("84 70 94 84 63 94 81 83 DB 91 93", Received(11));
        }
    }
}
