using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
   /// <summary>
   /// TPM_RSA_KEY_PARMS 
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_RSA_KEY_PARMS
   {
      private UInt32 _keyLength;
      private UInt32 _numPrimes;
      private UInt32 _exponentSize;
      private byte[] _exponent;

      public TPM_RSA_KEY_PARMS()
      {
         // Defaults are a 2048-bit (0x800) key with two primes and size 0, so the exponent stays
         // null.
         _keyLength = 0x00000800;
         _numPrimes = 0x00000002;
         _exponentSize = 0x00000000;
      }

      public TPM_RSA_KEY_PARMS(UInt32 keyLength, UInt32 numPrimes, byte[] exponent)
      {
         this._keyLength = keyLength;
         this._numPrimes = numPrimes;
         // The exponent is cloned so that later changes to the caller's array do not alter this
         // struct, and its size follows the array length; null gives size 0.
         if (exponent != null)
         {
            _exponentSize = (UInt32)exponent.Length;
            _exponent = (byte[])exponent.Clone();
         }
         else
         {
            _exponentSize=0;
            _exponent=null;
         }
      }

      public override string ToString()
      {
         return " KeyLength: " + Common.ValueOutput(_keyLength) +
         " NumPrimes: " + Common.ValueOutput(_numPrimes) +
         " ExponentSize: " + Common.ValueOutput(_exponentSize) +
         " Exponent: " + HexEncoding.ToString(_exponent) +
         Common.NEW_LINE;
      }

      /// <summary>
      /// Size of the RSA key in bits.
      /// </summary>
      public UInt32 KeyLength
      {
         get { return _keyLength; }
         set { _keyLength = value; }
      }

      /// <summary>
      /// Number of prime factors of the key.
      /// </summary>
      public UInt32 NumPrimes
      {
         get { return _numPrimes; }
         set { _numPrimes = value; }
      }

      /// <summary>
      /// Size of the public exponent in bytes.
      /// </summary>
      public uint ExponentSize
      {
         get { return _exponentSize; }
         set { _exponentSize = value; }
      }

      /// <summary>
      /// Public exponent; null when ExponentSize is 0.
      /// </summary>
      public byte[] Exponent
      {
         get { return _exponent; }
         set { _exponent = value; }
      }
  }
}
