/*
 * Holds a PCR selection, a declared value size and the PCR values as one flat byte array, and
 * turns that array into TPM_DIGEST objects and back through PcrValue. The getter cuts the buffer
 * into DIGEST_SIZE chunks and the setter packs digests back into it. ValueSize is stored on its
 * own and is never recomputed from the buffer.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
	[Serializable]
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
	public class TPM_PCR_COMPOSITE
	{
		private TPM_PCR_SELECTION _select;
		private UInt32 _valueSize;

		/// <summary>
		/// The Size attribute names _valueSize as the field that gives this array's length; the
		/// default constructor leaves the array null.
		/// </summary>
		[Size(VariableSize="_valueSize")]
		private byte[] _pcrValue;


		public TPM_PCR_COMPOSITE()
		{
			_select = new TPM_PCR_SELECTION();
			_valueSize = 0;
		}

		

		/// <summary>
		/// Stores valueSize exactly as given and packs pcrValue through the PcrValue setter; the
		/// two are not checked against each other.
		/// </summary>
		public TPM_PCR_COMPOSITE( TPM_PCR_SELECTION select, UInt32 valueSize, TPM_DIGEST[] pcrValue )
		{
			this._select   = select   ;
			this._valueSize = valueSize;
			
			PcrValue       = pcrValue ;
		}

		public override String ToString()
		{
			String responseString = String.Empty;

			if (_select != null)
			{
			    responseString += "Select: " + _select.ToString();
		    }

			responseString +="ValueSize: "+ _valueSize;
			// A null buffer is skipped; otherwise each byte is appended in decimal with no
			// separator.
			if(_pcrValue != null)
			{
			    for (int i = 0; i < _pcrValue.Length; i++)
			    {
			            responseString += _pcrValue[i].ToString();
			    }
			}
			

			

			return responseString;

		}

		// Properties

		public TPM_PCR_SELECTION Select
		{
			get
			{
				return _select;
			}
			set
			{
				this._select = value;
			}
		}



        public UInt32 ValueSize
        {
            get
            {
                return _valueSize;
            }
            set
            {
                this._valueSize = value;
    }
        }
		

		public TPM_DIGEST[] PcrValue
		{
			get
			{
				// Integer division: a buffer holding two and a half digests yields two, and the
				// partial tail is not returned. A null buffer gives an empty array.
				int n = (_pcrValue == null) ? 0: _pcrValue.Length / DataEnum.TPM_CONSTANT.DIGEST_SIZE;
				TPM_DIGEST[] digest = new TPM_DIGEST[n];

				for( int i=0; i<n; i++ )
				{
					digest[i] = new TPM_DIGEST();

					// Each returned digest gets a byte copy of its slice, so changing it leaves
					// _pcrValue as it was.
					Buffer.BlockCopy( _pcrValue, i * DataEnum.TPM_CONSTANT.DIGEST_SIZE, digest[i].Digest, 0, DataEnum.TPM_CONSTANT.DIGEST_SIZE );
				}

				return digest;
			}
			set
			{
				// Each digest gets a DIGEST_SIZE slot; a null entry or null Digest leaves its slot
				// as zeros, and a null array throws.
				_pcrValue = new byte[ value.Length * DataEnum.TPM_CONSTANT.DIGEST_SIZE ];

				for( int i=0; i<value.Length; i++ )
				{
					if ((value[i] != null) && (value[i].Digest != null))
						Buffer.BlockCopy( value[i].Digest, 0, _pcrValue, i * DataEnum.TPM_CONSTANT.DIGEST_SIZE, DataEnum.TPM_CONSTANT.DIGEST_SIZE );
				}
			}
		}

	}
}
