/*
 * Holds an authorization value as a byte array whose serialized size is declared fixed at 20
 * bytes, and renders it as hex text.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
   /// <summary>
   /// TPM_AUTHDATA 
   /// </summary>
   /// <remarks>
   /// <para>Based on "TCG TSS 1.1b commands".</para>
   /// </remarks>
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_AUTHDATA
   {
      [Size(FixedSize = 20)]
      private byte[] _authdata;

      public TPM_AUTHDATA()
      {
         // A new instance starts as 20 zero bytes, matching the fixed size declared on the field.
         _authdata = new byte[20];
      }

      public TPM_AUTHDATA(byte[] authdata)
      {
         if (authdata == null)
            _authdata = null;
         else
         {
            // The caller's array is copied, so later changes to it don't reach this object; its
            // length is kept as given, not forced to 20.
            _authdata = new byte[authdata.Length];
            Array.Copy(authdata, _authdata, authdata.Length);
         }
      }

      public override string ToString()
      {
         return HexEncoding.ToString(_authdata);
      }

      public byte[] AuthData
      {
         get { return _authdata; }
         // The setter stores the array reference itself, without copying.
         set { _authdata = value; }
      }
   }
}
