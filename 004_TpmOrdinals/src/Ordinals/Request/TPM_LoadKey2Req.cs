/*
 * Request to load a key under a parent key. A parent handle and the key structure follow the base
 * fields, and the request carries one auth trailer.
 */
using TpmOrdinals;
using TpmOrdinals.DataStructure;
namespace TpmOrdinals.Ordinals.Request
{
	#region TPM_LoadKey2Req
	/// <summary>
	/// 10.5 TPM_LoadKey2
	/// </summary>
	public class TPM_LoadKey2Req : TPM_ORD_REQ_AUTH1
	{
		[Order(Order = 2)]private uint _parentHandle;
		[Order(Order = 3)][Sha1()]private TPM_KEY_GEN _inKey;

		// construct
		public TPM_LoadKey2Req():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKey2;

			// The parent defaults to the SRK handle, so a key wrapped by the SRK loads without
			// setting ParentHandle.
			_parentHandle = (uint)DataType.TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_SRK;

			// A new empty key structure is in place so that ToString has a key to print before
			// InKey is set.
			_inKey = new TPM_KEY_GEN();
		}
		public TPM_LoadKey2Req(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKey2;

			_parentHandle = (uint)DataType.TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_SRK;

			_inKey = new TPM_KEY_GEN();
		}
		// output content
		public override string ToString()
		{
			return base.ToString() +
				"PARENT HANDLE:" + Utils.Common.KeyHandleOutput(_parentHandle) + Utils.Common.NEW_LINE +
				"TPM KEY GEN:" + _inKey.ToString() + Utils.Common.NEW_LINE +
				"TRAILER AUTH1:" + _trailer1.ToString() + Utils.Common.NEW_LINE ;
		}

		#region properties
		public uint ParentHandle
		{
			set {_parentHandle = value;}
			get {return _parentHandle;}
		}

		
		public TPM_KEY_GEN InKey
		{
			get{return _inKey;}
			set{_inKey = value;}
		}
		#endregion
	}
	#endregion
}
