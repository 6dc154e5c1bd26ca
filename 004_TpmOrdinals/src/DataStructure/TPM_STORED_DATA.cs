/*
 * Extends the stored-data base with a leading structure version. ToString prints the version
 * first, then the base's seal and encrypted data fields.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
	/// <summary>
	/// 5.31 TPM_STORED_DATA
	/// </summary>
    [Serializable, StructLayout(LayoutKind.Sequential, Pack = 1)]
	public class TPM_STORED_DATA: TPM_STORED_GEN
	{
		/// <summary>
		/// Order 0 puts the version ahead of the base class fields, which start at Order 2.
		/// </summary>
		[Order(Order = 0)]private TPM_STRUCT_VER _ver;

		public TPM_STORED_DATA()
		{
			_ver = new TPM_STRUCT_VER();
		}
		
		public TPM_STORED_DATA(TPM_STRUCT_VER ver, uint sealInfoSize, byte[] sealInfo, uint encDataSize, byte[] encData):
			base(sealInfoSize, sealInfo, encDataSize, encData)
		{
			_ver = ver;
		}
		
		public override string ToString()
		{
			return "STRUCT VER:" + _ver.ToString() + Common.NEW_LINE 
				+ base.ToString();
		}

		#region Properties
		public TPM_STRUCT_VER Ver
		{
			get
			{
				return this._ver;
			}
			set
			{
				this._ver = value;
			}
		}
		#endregion
	}
}
