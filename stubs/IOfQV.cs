// Stand-in for the chip register interface TpmOrdinals.QV.IOfQV (memory/IO/configuration space access to the TPM): an in-memory, byte-addressed register space.
using System.Collections.Generic;

namespace TpmOrdinals.QV
{
    /// <summary>
    /// Register space kept in memory. Words and dwords are stored little-endian, one byte per
    /// address, so a read returns what was last written there; an address never written reads 0.
    /// </summary>
    public class IOfQV
    {
        private static IOfQV _instance;
        private readonly Dictionary<uint, byte> _space = new Dictionary<uint, byte>();

        public static IOfQV GetInstance()
        {
            lock (typeof(IOfQV))
            {
                if (_instance == null)
                    _instance = new IOfQV();
                return _instance;
            }
        }

        public bool WriteDword(uint address, uint data) { return Write(address, data, 4); }
        public bool WriteWord(uint address, ushort data) { return Write(address, data, 2); }
        public bool WriteByte(uint address, byte data) { return Write(address, data, 1); }
        public uint ReadDword(uint address) { return (uint)Read(address, 4); }
        public ushort ReadWord(uint address) { return (ushort)Read(address, 2); }
        public byte ReadByte(uint address) { return (byte)Read(address, 1); }

        private bool Write(uint address, ulong data, int width)
        {
            lock (_space)
            {
                for (int i = 0; i < width; i++)
                    _space[address + (uint)i] = (byte)(data >> (8 * i));
            }
            return true;
        }

        private ulong Read(uint address, int width)
        {
            ulong value = 0;
            lock (_space)
            {
                for (int i = 0; i < width; i++)
                {
                    byte b;
                    _space.TryGetValue(address + (uint)i, out b);
                    value |= (ulong)b << (8 * i);
                }
            }
            return value;
        }
    }
}
