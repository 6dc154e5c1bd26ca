/*
 * Defines response types for several ordinals; each sets its ordinal in both constructors, one of
 * which builds the base from a header. Several ToString overrides return only the base text when
 * Size equals TPM_HEADER_SIZE, and otherwise append their own fields. Authorized variants that
 * print a trailer use the first trailer. Fields carrying Order attributes follow the base fields,
 * and each variable-length array names the size field ordered just before it.
 */
using System.Runtime.Remoting;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Response
{
	public class TPM_SHA1CompleteExtendResp : TPM_ORD_RESP
	{
		/// <summary>
		/// Both digests are marked Sha1 and read in Order 2, then 3, after the base fields.
		/// </summary>
		[Sha1]
		[Order(Order = 2.0)]
		private TPM_DIGEST _hashValue;
		[Sha1]
		[Order(Order = 3.0)]
		private TPM_DIGEST _outDigest;

		public TPM_SHA1CompleteExtendResp()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1CompleteExtend;
			_hashValue = new TPM_DIGEST();
			_outDigest = new TPM_DIGEST();
		}

		public TPM_SHA1CompleteExtendResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1CompleteExtend;
			_hashValue = new TPM_DIGEST();
			_outDigest = new TPM_DIGEST();
		}

		public override string ToString()
		{
			// For a header-only reply this prints just the base text, leaving out the two digests,
			// which keep their constructed values.
			if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
				return base.ToString();
			return base.ToString() + " hashValue: " + _hashValue.ToString() + " outDigest: " + _outDigest.ToString() +
				Common.NEW_LINE;

		}
		public TPM_DIGEST hashValue
		{
			get { return _hashValue; }
			set { _hashValue = value; }
		}
		public TPM_DIGEST outDigest
		{
			get { return _outDigest; }
			set { _outDigest = value; }
		}
	}

	/// <summary>
	/// The set-operator-auth reply has no fields or ToString of its own, so it prints as the base
	/// response.
	/// </summary>
	public class TPM_SetOperatorAuthResp : TPM_ORD_RESP
	{
		public TPM_SetOperatorAuthResp()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOperatorAuth;
		}

		public TPM_SetOperatorAuthResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOperatorAuth;
		}
	}

	/// <summary>
	/// The set-capability reply is an authorized response with no fields of its own. Its text adds
	/// the first trailer only when Size differs from the header size.
	/// </summary>
	public class TPM_SetCapabilityResp : TPM_ORD_RESP_AUTH1
	{
		public TPM_SetCapabilityResp()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetCapability;
		}

		public TPM_SetCapabilityResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetCapability;
		}

		public override string ToString()
		{
			if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
				return base.ToString();
			else
				return base.ToString() + "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
		}
	}

	public class TPM_ReleaseCounterOwnerResp : TPM_ORD_RESP_AUTH1
	{
		public TPM_ReleaseCounterOwnerResp()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseCounterOwner;
		}

		public TPM_ReleaseCounterOwnerResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseCounterOwner;
		}
		/// <summary>
		/// Here the trailer follows a line break, whereas the set-capability form appends it
		/// directly after the base text.
		/// </summary>
		public override string ToString()
		{
			if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
				return base.ToString();
			else
				return base.ToString() + Common.NEW_LINE + " Trailer : " + _trailer1.ToString();
		}
	}

	public class TPM_EvictKeyResp : TPM_ORD_RESP
	{
		public TPM_EvictKeyResp()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_EvictKey;
		}
		public TPM_EvictKeyResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_EvictKey;
		}
		public override string ToString()
		{
			// Appends a line break to the base text in every case, with no header-size check.
			return base.ToString() + Common.NEW_LINE;
		}
	}
	
	public class TPM_DisableForceClearResp : TPM_ORD_RESP
	{
		public TPM_DisableForceClearResp()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisableForceClear;
		}

		public TPM_DisableForceClearResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisableForceClear;
		}
	}

	/// <summary>
	/// The self-test reply carries a signature whose length comes from _sigSize. Both are marked
	/// Sha1 and start at 0 and null.
	/// </summary>
	public class TPM_CertifySelfTestResp : TPM_ORD_RESP_AUTH1
	{
		[Order(Order = 2.0)]
		[Sha1]
		private uint _sigSize;
		[Order(Order = 3.0)]
		[Sha1]
		[Size(VariableSize = "_sigSize")]
		private byte[] _sig;
		public TPM_CertifySelfTestResp()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifySelfTest;
			_sigSize = 0;
			_sig = null;
		}
		public TPM_CertifySelfTestResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifySelfTest;
			_sigSize = 0;
			_sig = null;
		}
		public override string ToString()
		{
			// For a header-only reply the signature and trailer are not printed. Otherwise the
			// size, the hex signature and the trailer each follow a line break.
			if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
				return base.ToString();
			else
				return base.ToString() + Common.NEW_LINE + " Signature Size: " + Common.ValueOutput(_sigSize) +
					Common.NEW_LINE + " Signature: " + HexEncoding.ToString(_sig) + Common.NEW_LINE + " Trailer: " +
					_trailer1.ToString();
		}
		public uint SigSize
		{
			get { return _sigSize; }
			set { _sigSize = value; }
		}
		public byte[] Sig
		{
			get { return _sig; }
			set { _sig = value; }
		}
	}

	/// <summary>
	/// The delegate-manage reply returns a byte array sized by _retDataSize. Neither is set by the
	/// constructors, so they keep the defaults 0 and null until filled.
	/// </summary>
	public class TPM_Delegate_ManageResp : TPM_ORD_RESP_AUTH1
	{
		[Sha1]
		[Order(Order = 2.0)]
		private uint _retDataSize;
		[Size(VariableSize = "_retDataSize")]
		[Order(Order = 3.0)]
		[Sha1]
		private byte[] _retData;
		public TPM_Delegate_ManageResp()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_Manage;
		}
		public TPM_Delegate_ManageResp(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_Manage;
		}
		public override string ToString()
		{
			// Beyond the header, this prints the size and the hex form of the returned data.
			if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
				return base.ToString();
			else
				return base.ToString() + "RetDataSize: " + Common.ValueOutput(_retDataSize) + Common.NEW_LINE +
					"RetData: " + HexEncoding.ToString(_retData) + Common.NEW_LINE; 
		}
		public uint RetDataSize
		{
			get { return _retDataSize; }
			set { _retDataSize = value; }
		}
		public byte[] RetData
		{
			get { return _retData; }
			set { _retData = value; }
		}
		
	}

}
