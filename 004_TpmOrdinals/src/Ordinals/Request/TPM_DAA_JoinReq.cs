/*
 * Builds the join request for an authorized command: a handle, a stage byte and two
 * length-prefixed input blocks follow the base request fields. The default constructor supplies an
 * auth1 command header with size 0.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	/// <summary>
	/// 11.1 TPM_DAA_Join
	/// </summary>
	public class TPM_DAA_JoinReq : TPM_ORD_REQ_AUTH1
	{
		
		[Order(Order=2)]private uint _handle;
		/// <summary>
		/// Every field from the stage onward carries the Sha1 attribute; the handle does not.
		/// </summary>
		[Sha1()][Order(Order=3)]private byte _stage;
		[Order(Order=4)][Sha1()] private uint _inputSize0;
		/// <summary>
		/// Each data array is tied by field name to the count just before it, so a count and its
		/// array must be set together.
		/// </summary>
		[Size(VariableSize="_inputSize0")][Order(Order=5)][Sha1()] private byte [] _inputData0;
		[Order(Order=6)][Sha1()] private uint _inputSize1;
		[Size(VariableSize="_inputSize1")][Order(Order=7)][Sha1()] private byte [] _inputData1;

		/// <summary>
		/// Chains to the header constructor with an auth1 request tag and size 0, so both
		/// constructors set the same field defaults.
		/// </summary>
		public TPM_DAA_JoinReq():this(new TPM_HEADER((ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH1_COMMAND, 0))
		{
		}

		public TPM_DAA_JoinReq(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DAA_Join;

			_handle = 0;
			_stage = 0;
			_inputSize0 = 0;
			_inputSize1 = 0;
			_inputData0 = null;
			_inputData1 = null;
		}
		
		public override string ToString()
		{
			return base.ToString() + 
				"Session Handle: " + Common.ValueOutput(this._handle) + Common.NEW_LINE +
				"Stage: " + Common.ValueOutput(this._stage) + Common.NEW_LINE +
				"InputSize0: " + Common.ValueOutput(this._inputSize0) + " InputData0: " + HexEncoding.ToString(_inputData0) + Common.NEW_LINE +
				"InputSize1: " + Common.ValueOutput(this._inputSize1) + " InputData1: " + HexEncoding.ToString(_inputData1) + Common.NEW_LINE +
				"Trailer1: "+ Trailer1;
		}
		
		#region properties
		public uint Handle
		{
			set
			{
				_handle = value;
			}
			get
			{
				return _handle;
			}
		}
		
		public byte Stage
		{
			set
			{
				_stage = value;
			}
			get
			{
				return _stage;
			}
		}
		
		public uint InputSize0
		{
			set
			{
				_inputSize0 = value;
			}
			get
			{
				return _inputSize0;
			}
		}
		
		public byte[] InputData0
		{
			set
			{
				_inputData0 = value;
			}
			get
			{
				return _inputData0;
			}
		}
		
		public uint InputSize1
		{
			set
			{
				_inputSize1 = value;
			}
			get
			{
				return _inputSize1;
			}
		}
		
		public byte[] InputData1
		{
			set
			{
				_inputData1 = value;
			}
			get
			{
				return _inputData1;
			}
		}
		
		#endregion
	}
}
