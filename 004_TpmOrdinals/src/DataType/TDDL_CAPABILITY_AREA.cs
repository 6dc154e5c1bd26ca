/*
 * Defines the two capability areas and the sub-capability codes under them, where each sub-code is
 * its area's value plus a small offset.
 */
namespace TpmOrdinals.DataType
{
	/// <summary>
	/// 4.24 TDDL_CAPABILITY_AREA
	/// </summary>
	public class TDDL_CAPABILITY_AREA
	{

		/// Constants for Multiplatform TDDL
		public enum _TDDL_CAPABILITY_AREA : uint
		{
			TDDL_CAP_VERSION = 0x00000100,
			TDDL_CAP_PROPERTY = 0x00000200
		}

		/// Constants for Multiplatform TDDL
		public enum _TDDL_SUBCAP : uint
		{
			/// <summary>
			/// For example, TDDL_CAP_VERSION 0x100 plus 0x01 gives 0x101, and the property codes
			/// run from 0x201 to 0x203 the same way. Masking a code with 0xFF00 therefore gives
			/// back its area.
			/// </summary>
			TDDL_CAP_VER_DRV = (uint)TDDL_CAPABILITY_AREA._TDDL_CAPABILITY_AREA.TDDL_CAP_VERSION + 0x01,
			TDDL_CAP_VER_FW = (uint)TDDL_CAPABILITY_AREA._TDDL_CAPABILITY_AREA.TDDL_CAP_VERSION + 0x02,
			TDDL_CAP_VER_FW_DATE = (uint)TDDL_CAPABILITY_AREA._TDDL_CAPABILITY_AREA.TDDL_CAP_VERSION + 0x03,
			TDDL_CAP_PROP_MANUFACTURER = (uint)TDDL_CAPABILITY_AREA._TDDL_CAPABILITY_AREA.TDDL_CAP_PROPERTY + 0x01,
			TDDL_CAP_PROP_MODULE_TYPE = (uint)TDDL_CAPABILITY_AREA._TDDL_CAPABILITY_AREA.TDDL_CAP_PROPERTY + 0x02,
			TDDL_CAP_PROP_GLOBAL_STATE = (uint)TDDL_CAPABILITY_AREA._TDDL_CAPABILITY_AREA.TDDL_CAP_PROPERTY + 0x03
		}
	}
}
