/*
 * Unseal request in which a parent key handle and the sealed data structure follow the base
 * fields. The request carries two auth trailers, and ToString prints both of them.
 */
using TpmOrdinals;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
namespace TpmOrdinals.Ordinals.Request
{
	/// <summary>
	/// 10.9 TPM_Unseal
	/// </summary>
	public class TPM_UnsealReq : TPM_ORD_REQ_AUTH2
	{
		[Order(Order = 2)]private uint _parentHandle;
		/// <summary>
		/// This field is typed as the base stored structure, so it holds only the seal-info and
		/// encrypted blocks, not the version field that TPM_STORED_DATA adds.
		/// </summary>
		[Order(Order = 3), Sha1()]private TPM_STORED_GEN _inData;

		// construct
		public TPM_UnsealReq():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Unseal;
			// Unlike the load-key request's SRK default, the parent handle starts at 0 and is left
			// for the caller to set.
			_parentHandle = 0x00000000;
			_inData = new TPM_STORED_GEN();
		}
		public TPM_UnsealReq(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Unseal;
			_parentHandle = 0x00000000;
			_inData = new TPM_STORED_GEN();
		}
		// output content
		public override string ToString()
		{
			return base.ToString() +
				"PARENT HANDLE: " + Utils.Common.ValueOutput(_parentHandle) + Utils.Common.NEW_LINE +
				"IN DATA: " + _inData.ToString() + Utils.Common.NEW_LINE +
				"TRAILER AUTH1: " + _trailer1.ToString() + Utils.Common.NEW_LINE +
				"TRAILER AUTH2: " + _trailer2.ToString() + Utils.Common.NEW_LINE ;
		}


		#region properties
		public uint ParentHandle
		{
			set
				{
					_parentHandle = value;
				}
			get
				{
					return _parentHandle;
				}
		}


		public TPM_STORED_GEN InData
		{
			get
			{
				return _inData;
			}
			set
			{
				_inData = value;
			}
		}
		#endregion
	}

}
