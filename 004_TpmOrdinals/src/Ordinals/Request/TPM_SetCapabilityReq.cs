/*
 * Builds the SetCapability request: a capability area, a size-prefixed sub-capability and a
 * size-prefixed value, then the inherited single authorisation trailer. Both byte arrays start
 * null with zero sizes, and each size is set apart from its array.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_SetCapabilityReq : TPM_ORD_REQ_AUTH1
	{
		[Order(Order=2)]
		[Sha1()]
		private UInt32 _capArea;
		[Order(Order=3)]
		[Sha1()]
		private UInt32 _subCapSize;
		/// <summary>
		/// The Size attribute names _subCapSize as this array's length; SubCap and SubCapSize are
		/// set separately.
		/// </summary>
		[Size(VariableSize="_subCapSize")]
		[Sha1()]
		[Order(Order=4)]
		private byte[] _subCap;
		[Sha1()]
		[Order(Order=5)]
		private UInt32  _setValueSize;
		/// <summary>
		/// Paired the same way as _subCap, with _setValueSize giving the length.
		/// </summary>
		[Sha1()]
		[Order(Order=6)]
		[Size(VariableSize="_setValueSize")]
		private byte[] _setValue;

		/// <summary>
		/// Default constructor.
		/// </summary>
		public TPM_SetCapabilityReq()
		{
			_ordinal		= (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetCapability;
			_capArea		= 0;
			_subCapSize = 0;
			_subCap = null;
			_setValueSize = 0;
			_setValue = null;
		}
        /// <summary>
        /// Passes the header to the base, then sets the same defaults as the parameterless
        /// constructor.
        /// </summary>
        public TPM_SetCapabilityReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetCapability;
            _capArea = 0;
            _subCapSize = 0;
            _subCap = null;
            _setValueSize = 0;
            _setValue = null;
        }
		/// <summary>
		/// output  
		/// </summary>
		public override String ToString()
		{
			// When Size equals the header-size constant the message holds only a header, so the
			// parameter fields and trailer are not printed.
			if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
				return base.ToString();

			// Common.SetCapabilityAreaOutput formats the area value, and both arrays are shown as
			// hex.
			return base.ToString()
				+ "CapArea: "      + Common.SetCapabilityAreaOutput( _capArea ) + Common.NEW_LINE
				+ "SubCapSize: "       + Common.ValueOutput( _subCapSize ) + Common.NEW_LINE
				+ "SubCap: "      + HexEncoding.ToString( _subCap ) + Common.NEW_LINE
				+ "ValueSize: "     + Common.ValueOutput( _setValueSize )       + Common.NEW_LINE
				+ "Value: "      + HexEncoding.ToString( _setValue ) + Common.NEW_LINE
				+ " Trailer : "      + _trailer1.ToString() + Common.NEW_LINE;
		}

		// Properties

		public UInt32 CapArea
		{
			get
			{
				return _capArea;
			}
			set
			{
				this._capArea = value;
			}
		}

		public UInt32 SubCapSize
		{
			get
			{
				return _subCapSize;
			}
			set
			{
				this._subCapSize = value;
			}
		}

		public byte[] SubCap
		{
			get
			{
				return _subCap;
			}
			set
			{
				this._subCap = value;
			}
		}
		public UInt32 SetValueSize
		{
			get
			{
				return _setValueSize;
			}
			set
			{
				this._setValueSize = value;
			}
		}

		public byte[] SetValue
		{
			get
			{
				return _setValue;
			}
			set
			{
				this._setValue = value;
			}
		}
	}
}
