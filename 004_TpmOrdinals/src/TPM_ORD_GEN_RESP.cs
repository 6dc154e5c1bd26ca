/*
 * Adds a return code and a response-side ordinal to the header. All of the response classes build
 * on it.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals
{
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_ORD_GEN_RESP : TPM_ORD
   {
      [Order(Order = 1)]
      [Sha1]
      protected uint _returnCode;
      /// <summary>
      /// Order 1.5 ranks it between the return code (1) and the payload fields, which start at
      /// Order 2. It is marked [Bypass] as well as [Sha1].
      /// </summary>
      [Bypass]
      [Sha1]
      [Order(Order = 1.5)]
      protected uint _ordinal;
      public TPM_ORD_GEN_RESP()
		{
			// Starts at TPM_VENDOR_ERROR (0x400) rather than 0, which is TPM_SUCCESS, so a
			// response that was never filled does not read as a success.
			_returnCode = TPM_RETURN_CODE.TPM_VENDOR_ERROR;
		}
      public TPM_ORD_GEN_RESP(TPM_HEADER header) : base (header)
		{
			_returnCode = TPM_RETURN_CODE.TPM_VENDOR_ERROR;
		}

      public override string ToString()
      {
         return _header.ToString() + "Return Code: " + Common.ReturnCodeOutput(_returnCode) + Common.NEW_LINE;
      }
      public uint ReturnCode
		{
			get { return _returnCode; }
			set { _returnCode = value; }
		}
       public uint Ordinal
      {
         get { return _ordinal; }
         set { _ordinal = value; }
      }
   }
}
