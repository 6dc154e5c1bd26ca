/*
 * Checks NetworkUtils' address conversions and ping helpers, and the shape of Rng's outputs.
 */
using System.Linq;
using Utils;
using Xunit;

namespace Security.Tests
{
    public class NetworkUtilsTests
    {
        [Fact]
        public void AddressesConvertBothWaysAndLoopbackAnswersPing()
        {
            uint address = NetworkUtils.FromIPv4StringAddress("192.168.1.20");
            // Trace: 192, 168, 1 and 20 are C0, A8, 01 and 14, with the first octet highest.
            Assert.Equal(0xC0A80114u, address);
            Assert.Equal("192.168.1.20", NetworkUtils.ToIPv4StringAddress(address));
            // The last element holds the top 32 bits and the first holds the lowest. Zero groups
            // are written out, not compressed.
            Assert.Equal("2001:db8:0:0:0:0:0:1", NetworkUtils.ToIPv6StringAddress(new long[] { 1, 0, 0, 0x20010DB8 }));
            Assert.Equal(123, NetworkUtils.ConvertStringToInt("123"));
            int ttl;
            Assert.True(NetworkUtils.VerifyPing("127.0.0.1", out ttl));
            // RunPing is expected to succeed with the TTL that VerifyPing reported and to fail
            // with one more.
            Assert.True(NetworkUtils.RunPing("127.0.0.1", ttl, out ttl));
            Assert.False(NetworkUtils.RunPing("127.0.0.1", ttl + 1, out ttl));
        }

        [Fact]
        public void RandomBuffersNumbersAndStringsKeepTheirShape()
        {
            Rng rng = new Rng();
            byte[] first = rng.getRandomByteBuffer(32);
            Assert.Equal(32, first.Length);
            Assert.NotEqual(first, rng.getRandomByteBuffer(32));
            // Both bounds are inclusive.
            Assert.All(Enumerable.Range(0, 50).Select(i => rng.getRndNum(1, 6)), n => Assert.InRange(n, 1ul, 6ul));
            // True asks for lower case, false for upper case.
            Assert.Matches("^[a-z]{12}$", rng.GetRndString(12, true));
            Assert.Matches("^[A-Z]{12}$", rng.GetRndString(12, false));
        }
    }
}
