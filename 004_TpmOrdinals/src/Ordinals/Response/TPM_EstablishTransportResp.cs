/*
 * Holds the EstablishTransport response: a transport handle, the locality, the current tick data
 * and the even transport nonce, followed by the auth trailer inherited from TPM_ORD_RESP_AUTH1.
 * Both constructors preset the ordinal, zero the handle and locality and create empty tick and
 * nonce objects, so ToString works on a fresh instance.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Response
{
   public class TPM_EstablishTransportResp : TPM_ORD_RESP_AUTH1
   {
      /// <summary>
      /// Unlike the fields after it, the handle has an Order but no [Sha1] mark.
      /// </summary>
      [Order(Order = 2)]
      private UInt32 _transHandle;
      [Order(Order = 3)]
      [Sha1]
      private uint _locality;
      [Order(Order = 4)]
      [Sha1]
      private TPM_CURRENT_TICKS _currentTicks;
      [Sha1]
      [Order(Order = 5)]
      private TPM_NONCE _transNonceEven;

      public TPM_EstablishTransportResp()
      : base()
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_EstablishTransport;
         _transHandle = 0;
         _locality = 0;
         _currentTicks = new TPM_CURRENT_TICKS();
         _transNonceEven = new TPM_NONCE();
      }
      public TPM_EstablishTransportResp(TPM_HEADER header) : base (header)
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_EstablishTransport;
         _transHandle = 0;
         _locality = 0;
         _currentTicks = new TPM_CURRENT_TICKS();
         _transNonceEven = new TPM_NONCE();
      }
      public override string ToString()
      {
         // The payload fields and the trailer are printed only when Size differs from
         // TPM_HEADER_SIZE. A header-sized response prints the header and return code alone.
         if (Size == TPM_CONSTANT.TPM_HEADER_SIZE)
         {
            return base.ToString();
         }
         else
         {
            return base.ToString() +
                   "TransHandle: " + Common.ValueOutput(_transHandle) + Common.NEW_LINE
                  + "Locality: " + Common.LocalitySelectionOutput((byte)_locality)  + Common.NEW_LINE
                  + "CurrentTicks: " + _currentTicks.ToString() + Common.NEW_LINE
                  + "TransNonceEven: " + _transNonceEven.ToString() + Common.NEW_LINE
                  + "Trailer1: " + _trailer1.ToString();
         }

      }
      public UInt32 TransHandle
		{
			get { return _transHandle; }
			set { _transHandle = value; }
		}
		
		public uint Locality
		{
			get { return _locality; }
			set { _locality = value; }
		}
		
		public TPM_CURRENT_TICKS CurrentTicks
		{
			get { return _currentTicks; }
			set { _currentTicks = value; }
		}
		
		public TPM_NONCE TransNonceEven
		{
			get { return _transNonceEven; }
			set { _transNonceEven = value; }
		}
	}

}
