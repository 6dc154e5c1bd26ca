namespace TpmOrdinals.Utils
{
    /// <summary>
    /// Pack's conversions written on the object they convert: obj.ToObject(buf), obj.Size(),
    /// buf.ToUInt16Array().
    /// </summary>
    public static class PackExtensions
    {
        public static uint ToObject(this object obj, byte[] buf)
        {
            return Pack.ToObject(buf, obj);
        }

        public static uint Size(this object obj)
        {
            return Pack.Size(obj);
        }

        public static ushort[] ToUInt16Array(this byte[] buf)
        {
            return Pack.ToUInt16Array(buf);
        }
    }
}
