/*
 * Holds a seal-info block and an encrypted data block, each as a uint count followed by a byte
 * array whose length the Size attribute ties to that count by field name. It is the base of
 * TPM_STORED_DATA and the input type of the unseal request.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
	/// <summary>
	/// 5.28 TPM_STORED_GEN
	/// </summary>
    [Serializable, StructLayout(LayoutKind.Sequential, Pack = 1)]
	public class TPM_STORED_GEN
	{
		[Order(Order = 2)]protected uint _sealInfoSize;
		[Size(VariableSize = "_sealInfoSize")] [Order(Order = 3)]protected byte[] _sealInfo;
		[Order(Order = 4)]protected uint _encDataSize;
		[Size(VariableSize = "_encDataSize")] [Order(Order = 5)]protected byte[] _encData;

		/// <summary>
		/// Both counts start at 0 while both arrays stay null, so an empty instance describes two
		/// empty blocks.
		/// </summary>
		public TPM_STORED_GEN()
		{
			_sealInfoSize = 0;
			_encDataSize = 0;
		}
		
		/// <summary>
		/// The counts are taken as given and not checked against the array lengths, so keeping them
		/// equal is up to the caller.
		/// </summary>
		public TPM_STORED_GEN(uint sealInfoSize, byte[] sealInfo, uint encDataSize, byte[] encData)
		{
			_sealInfoSize = sealInfoSize;
			_sealInfo = sealInfo;
			_encDataSize = encDataSize;
			_encData = encData;
		}
		
		public override string ToString()
		{
			return "SEAL INFO SIZE:" + Common.ValueOutput(_sealInfoSize) + Common.NEW_LINE +
				"SEAL INFO:" + HexEncoding.ToString(_sealInfo) + Common.NEW_LINE +
				"ENC DATA SIZE:" + Common.ValueOutput(_encDataSize) + Common.NEW_LINE +
				"ENC DATA:" + HexEncoding.ToString(_encData) + Common.NEW_LINE;
		}

		#region Properties
 		public uint SealInfoSize
		{
			get
			{
				return this._sealInfoSize;
			}
			set
			{
				this._sealInfoSize = value;
			}
		}

		public byte[] SealInfo
		{
			get
			{
				return this._sealInfo ;
			}
			set
			{
				this._sealInfo = value;
			}
		}

		public uint EncDataSize
		{
			get
			{
				return this._encDataSize;
			}
			set
			{
				this._encDataSize = value;
			}
		}

		public byte[] EncData
		{
			get
			{
				return this._encData;
			}
			set
			{
				this._encData = value;
			}
		}
		#endregion
	}
}
