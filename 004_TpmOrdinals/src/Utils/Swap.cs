using System;

namespace TpmOrdinals.Utils
{
   public class Swap
   {
      /// <summary>
      /// Static swap method
      /// Can be useful in other classes where we don't instatiate a Endian object
      /// </summary>
      /// <param name="source">unsigned interger to be swapped</param>
      /// <returns></returns>
      public static UInt32 SwapUnsignedInt32(UInt32 source)
      {
         // Reverses the byte order; for example 0x11223344 becomes 0x44332211.
         return (source & 0x000000FF) << 24 | (source & 0x0000FF00) << 8 |
           (source & 0x00FF0000) >> 8 | (source & 0xFF000000) >> 24;
      }

      /// <summary>
      /// Static swap method
      /// Can be useful in other classes where we don't instatiate a Endian object
      /// </summary>
      /// <param name="source">unsigned interger to be swapped</param>
      /// <returns></returns>
      public static UInt64 SwapUnsignedInt64(UInt64 source)
      {

         // Each byte moves to its mirror position, so 0x0102030405060708 becomes
         // 0x0807060504030201.
         return (source & 0x00000000000000FF) << 56 | (source & 0x000000000000FF00) << 40 |
            (source & 0x0000000000FF0000) << 24 | (source & 0x00000000FF000000) << 8 |
            (source & 0x000000FF00000000) >> 8 | (source & 0x0000FF0000000000) >> 24 |
            (source & 0x00FF000000000000) >> 40 | (source & 0xFF00000000000000) >> 56;
      }

      public static UInt16 SwapUnsignedInt16(UInt16 source)
      {
         // For example 0x1234 becomes 0x3412.
         return (UInt16)((source & 0x00FF) << 8 | (source & 0xFF00) >> 8);
      }

   }
}
