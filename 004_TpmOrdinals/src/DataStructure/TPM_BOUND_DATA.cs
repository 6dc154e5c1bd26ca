using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable, StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_BOUND_DATA
    {
        private TPM_STRUCT_VER _ver;             // MUST be 1.1.0.0
        private byte _payload;            // The TPM profile defines the value to identify the protection key structure
        private byte[] _payloadData;    // The payload

        public TPM_BOUND_DATA()
		{
            this._ver = new TPM_STRUCT_VER(1,1,0,0);
			this._payload = (byte)TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE.TPM_PT_BIND;
			this._payloadData = new byte[0];
		}

        /// <summary>
        /// Stores the caller's array reference as given. A null argument is accepted and kept.
        /// </summary>
        public TPM_BOUND_DATA(byte[] payloadData)
        {
            this._ver          = new TPM_STRUCT_VER(1, 1, 0, 0);
            this._payload      = (byte)TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE.TPM_PT_BIND;
            this._payloadData  = payloadData;
        }

        public override String ToString()
        {
            // The payload byte is cast back to the enum so its name prints. The hex payload
            // follows with no separator.
            return this._ver.ToString() + Common.NEW_LINE +
                (TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE)this._payload +
                HexEncoding.ToString(this._payloadData);
        }

        public TPM_STRUCT_VER Ver
        {
            get { return _ver; }
            set { _ver = value; }
        }

        public byte Payload
        {
            get { return _payload; }
            set { _payload = value; }
        }

        public byte[] PayloadData
        {
            get { return _payloadData; }
            set { _payloadData = value; }
        }
    }
}
