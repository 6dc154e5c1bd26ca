/*
 * Holds one nonce as a byte array sized by NONCE_SIZE and renders it as hex for debug output.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{

	/// <summary>
	/// 5.4 TPM_NONCE
	/// </summary>
    [Serializable, StructLayout(LayoutKind.Sequential, Pack = 1)]
	public class TPM_NONCE
	{
		[Size(FixedSize=DataEnum.TPM_CONSTANT.NONCE_SIZE)] private byte [] _nonce;
		
		// construct
		public TPM_NONCE()
		{
			_nonce = new byte[DataEnum.TPM_CONSTANT.NONCE_SIZE];
		}
		
		public TPM_NONCE(byte [] nonce)
		{
			// Adopts the caller's array without copying it or checking its length, so later
			// changes to that array show here.
			_nonce = nonce;
		}
		
		public TPM_NONCE(TPM_NONCE source)
		{
			if(source._nonce == null)
			{
				_nonce = null;
			}
			else
			{
				// A fresh array keeps the copy independent of the source, and a null source array
				// stays null above.
				this._nonce = new byte[source._nonce.Length];
				Array.Copy(source._nonce,this._nonce,source._nonce.Length);
			}
		}
		
		// methods
		public override string ToString()
		{
			return HexEncoding.ToString(_nonce);		
		}
		
		#region Properties
		public byte[] Nonce
		{
			get 
			{ 
				return _nonce; 
			}
			set 
			{ 
				this._nonce = value; 
			}
		}
		#endregion
		
	}
}
