/*
 * Builds the Sealx request: a key handle, an encrypted auth value, a size-prefixed PCR info block
 * and a size-prefixed data block, followed by the inherited single authorisation trailer. Each
 * size field is set on its own; nothing here derives it from the object or array it describes.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_SealxReq : TPM_ORD_REQ_AUTH1
	{
		/// <summary>
		/// The only parameter field here without the Sha1 attribute.
		/// </summary>
		[Order(Order=2)]
		private UInt32		  _keyHandle;
		[Sha1()]
		[Order(Order=3)]
		private TPM_AUTHDATA _encAuth;
		/// <summary>
		/// Set by callers; nothing here computes it from _pcrInfo.
		/// </summary>
		[Order(Order=4)]
		[Sha1()]
		private UInt32   _pcrInfoSize;
		/// <summary>
		/// Left null by both constructors, in which case ToString prints an empty PCR INFO line.
		/// </summary>
		[Sha1()]
		[Order(Order=5)]
		private TPM_PCR_INFO_LONG _pcrInfo;
		[Order(Order=6)]
		[Sha1()]
		private UInt32   _inDataSize;
		/// <summary>
		/// The Size attribute names _inDataSize as this array's length; InData and InDataSize are
		/// set separately.
		/// </summary>
		[Order(Order=7)]
		[Size(VariableSize="_inDataSize")]
		[Sha1()]
		private byte[] _inData;

		/// <summary>
		/// Default constructor.
		/// </summary>
		public TPM_SealxReq()
		{
			_ordinal		= (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Sealx;
			_keyHandle		= 0;
			this._encAuth = new TPM_AUTHDATA();
			_pcrInfoSize	= 0;
			_inDataSize	= 0;
		}
        /// <summary>
        /// Passes the header to the base, then sets the same defaults as the parameterless
        /// constructor; _pcrInfo and _inData stay null.
        /// </summary>
        public TPM_SealxReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Sealx;
            _keyHandle = 0;
            this._encAuth = new TPM_AUTHDATA();
            _pcrInfoSize = 0;
            _inDataSize = 0;
        }
		/// <summary>
		/// output  
		/// </summary>
		public override String ToString()
		{
			String pcrInfo = String.Empty;

			// The null check lets ToString run on a request built with default values.
			if( _pcrInfo != null )
				pcrInfo = _pcrInfo.ToString();

			return base.ToString()
				+ "KEY HANDLE: "        + Common.ValueOutput( _keyHandle )      + Common.NEW_LINE
				+ "ENC AUTH: "          + _encAuth.ToString()       + Common.NEW_LINE
				+ "PCR INFO SIZE: "     + Common.ValueOutput( _pcrInfoSize )    + Common.NEW_LINE
				+ "PCR INFO: "          + pcrInfo                   + Common.NEW_LINE
				+ "IN DATA SIZE: "      + Common.ValueOutput( _inDataSize )     + Common.NEW_LINE
				+ "IN DATA: "           + HexEncoding.ToString( _inData ) + Common.NEW_LINE
				+ "TRAILER AUTH1:"      + _trailer1.ToString()      + Common.NEW_LINE;
		}

		// Properties
		
		public UInt32 KeyHandle
		{
			get
			{
				return _keyHandle;
			}
			set
			{
				this._keyHandle = value;
			}
		}

        public TPM_AUTHDATA EncAuth
		{
			get
			{
				return _encAuth;
			}
			set
			{
				this._encAuth = value;
			}
		}

		public UInt32 PcrInfoSize
		{
			get
			{
				return _pcrInfoSize;
			}
			set
			{
				this._pcrInfoSize = value;
			}
		}

		public TPM_PCR_INFO_LONG PcrInfo
		{
			get
			{
				return _pcrInfo;
			}
			set
			{
				this._pcrInfo = value;
			}
		}

		public UInt32 InDataSize
		{
			get
			{
				return _inDataSize;
			}
			set
			{
				this._inDataSize = value;
			}
		}

		public byte[] InData
		{
			get
			{
				return _inData;
			}
			set
			{
				this._inData = value;
			}
		}
	}

}
