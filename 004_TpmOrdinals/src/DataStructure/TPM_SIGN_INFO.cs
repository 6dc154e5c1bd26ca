/*
 * Holds the sign-info structure: a structure tag, a four-byte fixed field, a replay nonce and a
 * length-prefixed data block. ToString prints all five fields.
 */
using TpmOrdinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
public class TPM_SIGN_INFO
{
	private ushort _tag;
	/// <summary>
	/// The Size attribute pins this array at four bytes, the same length the default constructor
	/// allocates.
	/// </summary>
	[Size(FixedSize = 4)]
	private byte[] _fixed;
	private TPM_NONCE _replay;
	private uint _dataLen;
	/// <summary>
	/// The Size attribute ties the length of _data to the _dataLen field by its name.
	/// </summary>
	[Size(VariableSize = "_dataLen")]
	private byte[] _data;

	public TPM_SIGN_INFO()
	{
		this._tag = (ushort) DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_SIGNINFO;
		this._fixed = new byte[4];
		this._replay = new TPM_NONCE();
		// _data stays null while the count is 0, so a fresh instance describes an empty block.
		this._dataLen = 0;
	}

	/// <summary>
	/// Stores every argument as given and does not check dataLen against data.Length, so the caller
	/// keeps them in step.
	/// </summary>
	public TPM_SIGN_INFO(ushort tag, byte[] fixd, TPM_NONCE replay, uint dataLen, byte[] data)
	{
		this._tag = tag;
		this._fixed = fixd;
		this._replay = replay;
		this._dataLen = dataLen;
		this._data = data;
	}
	
	public override string ToString()
	{
		return "Tag: " + TpmOrdinals.Utils.Common.StructureTagOutput(this._tag) +
			"Fixed: " + HexEncoding.ToString(this._fixed) +
			"Replay: " + this._replay.ToString() +
			"DataLen: " + Common.ValueOutput(this._dataLen) +
			"Data: " + HexEncoding.ToString(this._data) + Common.NEW_LINE;
	}

	public ushort Tag
	{
		get
		{
			return this._tag;
		}
		set
		{
			this._tag = value;
		}
	}

	public byte[] Fixed
	{
		get
		{
			return this._fixed;
		}
		set
		{
			this._fixed = value;
		}
	}

	public TPM_NONCE Replay
	{
		get
		{
			return this._replay;
		}
		set
		{
			this._replay = value;
		}
	}

	public uint DataLen
	{
		get
		{
			return this._dataLen;
		}
		set
		{
			this._dataLen = value;
		}
	}
	public byte[] Data
	{
		get
		{
			return this._data;
		}
		set
		{
			this._data = value;
		}
	}
}
}
