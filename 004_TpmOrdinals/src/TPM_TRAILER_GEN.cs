/*
 * Base for the auth trailers: a Present flag marked [Bypass] that starts true.
 * TPM_TRAILER_REQ_AUTH2.ToString prints N/A when it is false.
 */
using System;
using System.Runtime.InteropServices;

namespace TpmOrdinals
{
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_TRAILER_GEN
   {
      [Bypass]
      protected bool _present;
      public TPM_TRAILER_GEN()
      {
         _present = true;
      }
      public bool Present
      {
         get { return _present; }
         set { _present = value; }
      }
   }
}
