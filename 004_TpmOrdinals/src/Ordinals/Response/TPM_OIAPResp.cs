using System;
using TpmOrdinals.Utils;
namespace TpmOrdinals.Ordinals.Response
{
	#region TPM_OIAPResp
	/// <summary>
	/// Defines the TPM_OIAPResp structure.
	/// </summary>
	/// <remarks>
	/// TPM_OIAPResp is the output from command TPM_OIAP.
	///		--- OIAP Response (Authentication session with no PCRs bound Opens the authorization handle)
	///			--- Size --- Type --- Name ------------- Description -----------------
	///			10			header	std		error code or (0x0000)
	///			4			UINT32	authHandle		The handle for the authorization session
	///			20			TPM_NONCE	nonceEven	The even nonce for the session
	/// </remarks>
	public class TPM_OIAPResp : TPM_ORD_RESP
	{
		/// <summary>
		/// Follows the ten-byte header, as the table above shows.
		/// </summary>
		[Order(Order = 2)]private uint _authHandle;
		[Order(Order = 3)]private DataStructure.TPM_NONCE _nonceEven;
		
		// construct
		public TPM_OIAPResp():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OIAP;
			_authHandle = 0x00000000;
			_nonceEven = new DataStructure.TPM_NONCE();
		}
		
		public TPM_OIAPResp(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OIAP;
			_authHandle = 0x00000000;
			_nonceEven = new DataStructure.TPM_NONCE();
		}
		// methods
		/// <summary>
		/// Used for generating human readable string message for debuging purpose.
		/// </summary>
		/// <returns>String represents this TPM_OIAPResp.</returns>
		public override string ToString()
		{
			// A ten-byte reply is the header alone, as sent on error, so the handle and nonce are
			// left out.
			if (Size == 10u)
				return base.ToString();
			return 
				base.ToString() +
				"AuthHandle: " + Common.ValueOutput(_authHandle) + Common.NEW_LINE +
				"NonceEven: " + _nonceEven.ToString() + Common.NEW_LINE;
		}


		#region properties
		public uint AuthHandle
		{
			set
			{
				_authHandle = value;
			}
			get {return _authHandle;}
		}

		public DataStructure.TPM_NONCE NonceEven
		{
			get
			{
				return _nonceEven;
			}
			set
			{
				_nonceEven = value;
			}
		}
		#endregion

	}
	#endregion
}
