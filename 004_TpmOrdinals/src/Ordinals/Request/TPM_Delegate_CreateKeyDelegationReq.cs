/*
 * Models the authorized request for the key delegation ordinal: a key handle, then delegate public
 * info, then delegation auth data. Their Order values place them after the base request fields.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_Delegate_CreateKeyDelegationReq : TPM_ORD_REQ_AUTH1
	{
		/// <summary>
		/// The handle has no Sha1 mark, while the public info and auth data below carry one.
		/// </summary>
		[Order(Order = 2.0)]
		private uint _keyHandle;
		[Order(Order = 3.0)]
		[Sha1]
		private TPM_DELEGATE_PUBLIC _publicInfo;
		[Order(Order = 4.0)]
		[Sha1]
		private TPM_AUTHDATA _delAuth;

		public TPM_Delegate_CreateKeyDelegationReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_CreateKeyDelegation;
			_keyHandle = 0;
			_publicInfo = new TPM_DELEGATE_PUBLIC();
			_delAuth = new TPM_AUTHDATA();
		}

		/// <summary>
		/// Takes the same defaults as the parameterless constructor, but builds the base from an
		/// existing header.
		/// </summary>
		public TPM_Delegate_CreateKeyDelegationReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_CreateKeyDelegation;
			_keyHandle = 0;
			_publicInfo = new TPM_DELEGATE_PUBLIC();
			_delAuth = new TPM_AUTHDATA();
		}
		public override string ToString()
		{
			return base.ToString() + "Key Handle: " + Common.ValueOutput(_keyHandle) + Common.NEW_LINE +
				"Public Info: " + _publicInfo.ToString() + Common.NEW_LINE + "Del Auth: " + _delAuth.ToString() +
				Common.NEW_LINE;
		}    
		public uint KeyHandle
		{
			get { return _keyHandle; }
			set { _keyHandle = value; }
		}
		public TPM_DELEGATE_PUBLIC PublicInfo
		{
			get { return _publicInfo; }
			set { _publicInfo = value; }
		}
		public TPM_AUTHDATA DelAuth
		{
			get { return _delAuth; }
			set { _delAuth = value; }
		}
	}
}
