using System.Text;

namespace TpmOrdinals.Utils
{
    /// <summary>
    /// The HexEncoding class is to parse the byte array to the readable string format.
    /// </summary>
    public class HexEncoding
    {
        /// <summary>
        /// This is to parse the byte[] array to the string format for outputting
        /// </summary>
        /// <param name="data">The byte[] parameter to be parsed</param>
        /// <returns>The parsered string data</returns>
        public static string ToString(byte[] data)
        {
            StringBuilder sb = new StringBuilder();
            // Null and empty input are told apart so diagnostics show "NULL" for an unset field
            // and "EMPTY" for a zero-length one.
            if (data == null)
            {
                sb.Append("NULL");
            }
            else if (data.Length == 0)
            {
                sb.Append("EMPTY");
            }
            else
            {
                foreach (byte d in data)
                {
                    // Each byte becomes two uppercase hex digits plus a space, so {0x0A, 0xFF}
                    // gives "0A FF " with a trailing space.
                    sb.Append(d.ToString("X2"));
                    sb.Append(' ');
                }
            }
            return sb.ToString();
        }
    }
}
