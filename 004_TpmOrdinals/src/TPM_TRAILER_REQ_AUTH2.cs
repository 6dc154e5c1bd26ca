/*
 * Holds the second authorization session block of a request: a handle, the last even nonce, the
 * odd nonce, a continue flag and the authorization value. Three fields carry [HmacAttribute2], and
 * the last even nonce is also marked [Bypass]. The constructors either create empty parts, assign
 * the arguments as given, or build new nonce and auth objects from another trailer's Nonce and
 * AuthData values.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals
{
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_TRAILER_REQ_AUTH2 : TPM_TRAILER_GEN
   {
      private UInt32 _entityAuthHandle;
      [HmacAttribute2]
      [Bypass]
      private TPM_NONCE _entitylastNonceEven;
      [HmacAttribute2]
      private TPM_NONCE _entitynonceOdd;
      [HmacAttribute2]
      private byte _continueEntitySession;
      private TPM_AUTHDATA _entityAuth;

      public TPM_TRAILER_REQ_AUTH2()
      {
         _entityAuthHandle = 0;
         _entitylastNonceEven = new TPM_NONCE();
         _entitynonceOdd = new TPM_NONCE();
         _continueEntitySession = 0x00;
         _entityAuth = new TPM_AUTHDATA();

      }
      public TPM_TRAILER_REQ_AUTH2(UInt32 entityAuthHandle, TPM_NONCE entitylastNonceEven, TPM_NONCE entitynonceOdd, byte continueEntitySession, TPM_AUTHDATA entityAuth)
      {
         _entityAuthHandle = entityAuthHandle;
         _entitylastNonceEven = entitylastNonceEven;
         _entitynonceOdd = entitynonceOdd;
         _continueEntitySession = continueEntitySession;
         _entityAuth = entityAuth;
      }
      /// <summary>
      /// Present is not copied. The implicit base constructor sets it to true, so copying a trailer
      /// whose Present is false gives a trailer whose Present is true.
      /// </summary>
      public TPM_TRAILER_REQ_AUTH2(TPM_TRAILER_REQ_AUTH2 trailer)
      {
         _entityAuthHandle = trailer.EntityAuthHandle;
         _entitylastNonceEven = new TPM_NONCE(trailer.EntitylastNonceEven.Nonce);
         _entitynonceOdd = new TPM_NONCE(trailer.EntitynonceOdd.Nonce);
         _continueEntitySession = trailer.ContinueEntitySession;
         _entityAuth = new TPM_AUTHDATA(trailer.EntityAuth.AuthData);
      }
      /// <summary>
      /// A trailer that is not present prints N/A. Otherwise the last even nonce is left out, and
      /// the continue byte is shown through TpmBoolOutput.
      /// </summary>
      public override string ToString()
      {
         if (!Present)
         {
            return "N/A";
         }
         return "EntityAuthHandle: " + Common.ValueOutput(_entityAuthHandle) + Common.NEW_LINE
               + "EntitynonceOdd: " + _entitynonceOdd.ToString() + Common.NEW_LINE
               + "ContinueEntitySession: " + Common.TpmBoolOutput(_continueEntitySession) + Common.NEW_LINE
               + "EntityAuth: " + _entityAuth.ToString() + Common.NEW_LINE;
      }
      public UInt32 EntityAuthHandle
		{
			get { return _entityAuthHandle; }
			set { _entityAuthHandle = value; }
		}
		
		public TPM_NONCE EntitylastNonceEven
		{
			get { return _entitylastNonceEven; }
			set { _entitylastNonceEven = value; }
		}
		
		public TPM_NONCE EntitynonceOdd
		{
			get { return _entitynonceOdd; }
			set { _entitynonceOdd = value; }
		}
		
		public byte ContinueEntitySession
		{
			get { return _continueEntitySession; }
			set { _continueEntitySession = value; }
		}
		
		public TPM_AUTHDATA EntityAuth
		{
			get { return _entityAuth; }
			set { _entityAuth = value; }
		}
	}
}
