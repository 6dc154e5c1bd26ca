using System;
using System.Net.NetworkInformation;
using ThreadManager;
	
namespace Utils
{
    /// <summary>
    /// Contains a set of utility functions used to manipulate network address and 
    /// perform backbone network sanity testing
    /// </summary>
    [ThreadSafeAttribute(ThreadManager.AllowedUsage.InstanceSafe)]
    public class NetworkUtils
    {
        /// <summary>
        /// Value reported by RunPing when the reply carries no options, as it does when the ping
        /// times out, so callers can tell that case apart from any real TTL.
        /// </summary>
        private const int PING_TIMED_OUT_TTL = -1;

        /// <summary>
        /// Converts an IPv6 addres in a binary long[] representation to a
        /// string representation
        /// </summary>
        /// <param name="addr">IPv6, represented as a long[] of size 4</param>
        public static string ToIPv6StringAddress(long[] addr)
        {
            string strAddr = string.Empty;
            // Walks the array from index 3 down to 0, so addr[3] holds the most significant 32
            // bits and is written first.
            for (int i = 3; i >= 0; --i)
            {
                // Each element contributes two hex groups. For example 0x20010DB8 gives "2001" and
                // then "db8". Leading zeros are dropped and "::" compression is never applied.
                uint upper = ((uint)(addr[i] & 0xFFFF0000)) >> 16;
                uint lower = ((uint)(addr[i] & 0xFFFF));

                strAddr += Convert.ToString(upper, 16);
                strAddr += ":";
                strAddr += Convert.ToString(lower, 16);

                if (i != 0)
                {
                    strAddr += ":";
                }
            }
            return strAddr;
        }


        /// <summary>
        /// Converts an IPv4 addres in a binary long representation to a
        /// string representation
        /// </summary>
        /// <param name="addr">IPv4 value, 32 bits, represented as a long</param>
        public static string ToIPv4StringAddress(long addr)
        {
            string strAddr = string.Empty;

            for (int i = 3; i >= 0; --i)
            {
                // The mask and the shift both move one octet at a time: i = 3 takes bits 31..24
                // and i = 0 takes bits 7..0.
                uint mask = 0xFF000000 >> (8 * (3 - i));
                uint octet = (((uint)addr) & mask) >> (8 * i);

                strAddr += octet.ToString();

                if (i != 0)
                {
                    strAddr += ".";
                }
            }
            return strAddr;
        }


        /// <summary>
        /// Converts a string representing an ipv4 addres to a binary representation
        /// </summary>
        /// <param name="addr">String representing an ipv4 address, example "1.1.1.1"</param>
        public static uint FromIPv4StringAddress(string addr)
        {
            uint uAddr = 0;

            // Requires at least four dot-separated parts. Extra parts are ignored, fewer throw
            // IndexOutOfRangeException, and non-numeric parts throw from uint.Parse.
            string[] octets = addr.Split('.');
            for (int i = 0; i < 4; ++i)
            {
                uint octet = uint.Parse(octets[i]);
                // The shift is skipped after the last octet so that the first octet ends up in
                // bits 31..24. An octet above 255 is not rejected and spills into the next octet.
                uAddr += octet;

                if (i != 3)
                {
                    uAddr <<= 8;
                }
            }
            return uAddr;
        }


        /// <summary>
        /// Parses decimal digits by place value, so "123" gives 1*100 + 2*10 + 3. Non-digit
        /// characters are not rejected and add their offset from '0' instead.
        /// </summary>
        public static int ConvertStringToInt(string s)
        {
            int nResult = 0;

            // On any exception, for example a null string, the partial result is returned instead
            // of throwing, so a null string gives 0.
            try
            {
                char[] digits = s.ToCharArray();
                for (int i = 0; i < digits.Length; ++i)
                {
                    nResult += (digits[i] - '0') * (int)Math.Pow(10, digits.Length - 1 - i);
                }

                return nResult;
            }
            catch (Exception)
            {
                return nResult;
            }
        }


        /// <summary>
        /// Using a simple C# object this function attempts to ping an IP address of
        /// target. Calculates TTL from the return packets
        /// </summary>
        /// <param name="target">IP address to ping</param>
        /// <returns>If no error occurs, returns status of ping</returns>
        public static string RunPing(string target, out int actualTTL)
        {
            Ping ping = new Ping();
            PingReply reply = ping.Send(target);

            string strResult = reply.Status.ToString();

            // Options is null when no reply arrived, so the timeout marker is used instead of a
            // TTL.
            if (reply.Options != null)
            {
                actualTTL = reply.Options.Ttl;
            }
            else
            {
                actualTTL = PING_TIMED_OUT_TTL;
            }

            return strResult;
        }


        /// <summary>
        /// Pings the target and verifies that the expected TTL was received.
        /// </summary>
        /// <param name="expectedTTL">
        /// The expected TTL
        /// </param>
        /// <param name="target">IP address to ping</param>
        /// <returns>If no error occurs, returns true if specified TTL was encountered,
        /// false otherwise</returns>
        public static bool RunPing(string target, int expectedTTL, out int actualTTL)
        {
            // The status is discarded, so a timeout only fails the check because -1 differs from
            // any expected TTL.
            RunPing(target, out actualTTL);

            if (expectedTTL != actualTTL)
            {
                return false;
            }

            return true;
        }


        /// <summary>
        /// Using a simple C# object this function attempts to ping an IP address of
        /// target
        /// </summary>
        /// <param name="target">IP address to ping</param>
        public static bool RunPing(string target)
        {
            Ping ping = new Ping();
            PingReply reply = ping.Send(target);

            // Check if the ping was success
            if (reply.Status == IPStatus.Success)
                return true;

            return false;
            
        }


        /// <summary>
        /// Tests that the specified station is up and can be pinged.
        /// </summary>
        /// <param name="address">
        /// IP address to ping
        /// </param>
        /// <returns>
        /// True if the ping succeeded, false otherwise</returns>
        public static bool VerifyPing(string address, out int TTL)
        {
            string ret = RunPing(address, out TTL);
            // Compares against the string form of IPStatus.Success, which is the value RunPing
            // returns.
            if ("Success" == ret)
            {
                return true;
            }

            return false;
        }
    }
}
