using System;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using System.Runtime.InteropServices;
using TpmOrdinals.QV;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// A structure returned by TPM_Certify_Info2
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_CERTIFY_INFO2 : TPM_CERTIFY_INFO_GEN
    {
        /// <summary>
        ///tag = TPM_TAG_CERTIFY_INFO2 = 0x0029
        /// </summary>
        [Order(Order = 0)]
        private ushort _tag;
        /// <summary>
        ///	fill = 0x00
        /// </summary>
        [Order(Order = 1)]
        private byte _fill;
        /// <summary>
        ///payloadType of the key
        /// </summary>
        [Order(Order = 2)]
        private byte _payloadType;
        /// <summary>
        ///The size of the migrationAuthority field (note that migrationAuthority may be null) For the 1.2 version this should be null.
        /// </summary>
        [Order(Order = 12)]
        private uint _migrationAuthoritySize;
        /// <summary>
        ///The digest of the message sender’s public key. Only present if TPM_PT_MIGRATE_RESTRICTED
        /// </summary>
        [Size(VariableSize = "_migrationAuthoritySize")]
        [Order(Order = 13)]
        private byte[] _migrationAuthority;

        /// <summary>
        /// Constructor: set to default values
        /// </summary>
        public TPM_CERTIFY_INFO2() : base()
        {
            // Both constructors set the same header values, so the tag, fill and payload type do
            // not depend on which constructor was used.
            _tag = 0x0029;
            _fill =(byte) 0x00;
            _payloadType = (byte)0x01;

            // A size of zero goes with a null migrationAuthority. The Size attribute ties the
            // array length to this field, so change the two together.
            _migrationAuthoritySize = 0;
            _migrationAuthority = null;
        }

        /// <summary>
        /// Constructor: based on the key
        /// </summary>
        /// <param name="key"></param>
        public TPM_CERTIFY_INFO2(TPM_KEY_GEN key) : base(key)
        {
            // The defaults here match the parameterless constructor. Only the base part differs,
            // because it is filled from the key.
            _tag = 0x0029;
            _fill = (byte)0x00;
            _payloadType = (byte)0x01;

            _migrationAuthoritySize = 0;
            _migrationAuthority = null;
        }

        /// <summary>
        /// Override ToString method: for debug
        /// </summary>
        public override string ToString()
        {
            TPM_PCR_INFO_SHORT pcrShort;
            string pcrOutput = string.Empty;
            // A PCRInfoSize of zero means there is no PCR data to unpack, so the output shows NULL
            // instead of decoding _PCRInfo.
            if (PCRInfoSize != 0x00000000)
            {
                pcrShort = new TPM_PCR_INFO_SHORT();
                Pack.ToObject(_PCRInfo, pcrShort);
                pcrOutput =  pcrShort.ToString();
            }
            else
            {
                pcrOutput = "NULL";
            }
            // MigrationAuthority is null while MigrationAuthoritySize is zero, so HexEncoding
            // receives null in the default state.
            return " Tag: " + Common.StructureTagOutput(Tag) + Common.NEW_LINE
                + " Fill: " + Common.ValueOutput(Fill) + Common.NEW_LINE
                + " PayloadType: " + Common.PayloadTypeOutput(PayloadType) + Common.NEW_LINE
                + base.ToString()
                + " PCRInfo: " + pcrOutput + Common.NEW_LINE
                + " MigrationAuthoritySize: " + Common.ValueOutput(MigrationAuthoritySize)
                + " MigrationAuthority: " + HexEncoding.ToString(MigrationAuthority);
        }

        /* Properties to expose the data */
        /// <summary>
        /// Properties: Tag
        /// </summary>
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        /// <summary>
        /// Properties: Fill
        /// </summary>
        public byte Fill
        {
            get { return  _fill; }
            set { _fill = value; }
        }
         
        /// <summary>
        /// Properties: PayloadType
        /// </summary>
        public byte PayloadType
        {
            get { return _payloadType; }
            set { _payloadType = value; }
        }

        /// <summary>
        /// Properties: MigrationAuthoritySize
        /// </summary>
        public uint MigrationAuthoritySize
        {
            get { return _migrationAuthoritySize; }
            set { _migrationAuthoritySize = value; }
        }

        /// <summary>
        /// Properties: MigrationAuthority
        /// </summary>
        public byte[] MigrationAuthority
        {
            get { return _migrationAuthority; }
            set { _migrationAuthority = value; }
        }
    }

    /// <summary>
    /// A structure transmited between client and TPM
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_STORE_ASYMKEY
    {
        /// <summary>
        /// Payload = 0x01
        /// </summary>
        private byte _payload;
        /// <summary>
        /// The authorization data for the key
        /// </summary>
        private TPM_AUTHDATA _usageAuth;
        /// <summary>
        /// The authorization data to migrate the key
        /// </summary>
        private TPM_AUTHDATA _migrationAuth;
        /// <summary>
        /// The digest of the TPM_KEY_PARMS structure that specifies the attributes of the key
        /// </summary>
        private TPM_DIGEST _pubDataDigest;
        /// <summary>
        /// The sensitive data area, loaded impermanently by the owner via TPM_Challenge
        /// </summary>
        private TPM_STORE_PRIVKEY _privKey;

        /// <summary>
        /// Constructor: default values
        /// </summary>
        public TPM_STORE_ASYMKEY()
        {
            // Every part starts as a new, separate instance, so two default TPM_STORE_ASYMKEY
            // objects never share auth or digest objects.
            _payload = (byte)0x01;
            _usageAuth = new TPM_AUTHDATA();
            _migrationAuth = new TPM_AUTHDATA();
            _pubDataDigest = new TPM_DIGEST();
            _privKey = new TPM_STORE_PRIVKEY();
        }

        /// <summary>
        /// Constructor: based on given values
        /// </summary>
        /// <param name="UsageAuth">The authorization data for the key</param>
        /// <param name="MigrationAuth">The authorization data to migrate the key</param>
        /// <param name="PubDataDigest">The digest of the TPM_KEY_PARMS structure that specifies the attributes of the key</param>
        /// <param name="PrivKey">The sensitive data area, loaded impermanently by the owner via TPM_Challenge</param>
        public TPM_STORE_ASYMKEY(TPM_AUTHDATA UsageAuth, TPM_AUTHDATA MigrationAuth, TPM_DIGEST PubDataDigest, TPM_STORE_PRIVKEY PrivKey)
        {
            // The given objects are stored as passed, with no checks. Null arguments stay null
            // until ToString or a caller touches them.
            _payload = (byte)0x01;
            _usageAuth = UsageAuth;
            _migrationAuth = MigrationAuth;
            _pubDataDigest = PubDataDigest;
            _privKey = PrivKey;
        }

        /// <summary>
        /// Override ToString method: For debug
        /// </summary>
        public override string ToString()
        {
            return "TPM_STORE_ASYMKEY:" + Common.NEW_LINE
                + "Payload: " + _payload + Common.NEW_LINE
                + "UsageAuth: " + _usageAuth + Common.NEW_LINE
                + "MigrationAuth: " + _migrationAuth + Common.NEW_LINE
                + "PubDataDigest: " + _pubDataDigest + Common.NEW_LINE
                + "PrivKey: " + _privKey + Common.NEW_LINE;
        }

        /// <summary>
        /// Properties: Payload
        /// </summary>
        public byte Payload
        {
            get { return _payload; }
            set { _payload = value; }
        }

        /// <summary>
        /// Properties: UsageAuth
        /// </summary>
        public TPM_AUTHDATA UsageAuth
        {
            get { return _usageAuth; }
            set { _usageAuth = value; }
        }

        /// <summary>
        /// Properties: MigrationAuth
        /// </summary>
        public TPM_AUTHDATA MigrationAuth
        {
            get { return _migrationAuth; }
            set { _migrationAuth = value; }
        }

        /// <summary>
        /// Properties: PubDataDigest
        /// </summary>
        public TPM_DIGEST PubDataDigest
        {
            get { return _pubDataDigest; }
            set { _pubDataDigest = value; }
        }

        /// <summary>
        /// Properties: PrivKey
        /// </summary>
        public TPM_STORE_PRIVKEY PrivKey
        {
            get { return _privKey; }
            set { _privKey = value; }
        }
    }

    /// <summary>
    /// This structure holds values that reset on any TPM_Init.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_STCLEAR_DATA
    {
        /// <summary>
        /// TPM_TAG_STCLEAR_DATA
        /// </summary>
        private ushort _tag;

        /// <summary>
        /// This value is set to a new random value on each startup (including TPM_Init).
        /// The TPM uses this nonce to limit the exposure of a context blob that it releases to tolerant software. 
        /// The blob is unusable after a stop or power cycle.
        /// </summary>
        private TPM_NONCE _contextNonceKey;
        /// <summary>
        /// This value goes up by 1 for every successive context blob created to prevent replay of old messages.
        /// </summary>
        private uint _countID;

        /// <summary>
        /// The OIAP and OSAP sessions that use the TPM Owner AuthData have an input parameter that associates that session with a specific entity. 
        /// The OwnerReference input parameter indicates the entity to use. 
        /// Many commands, such as TPM_GetTestResult, don’t perform authorization checks with the TPM Owner AuthData and thus never change this value.
        /// If the value is TPM_KH_OWNER, the normal Owner is in effect.
        /// An OwnerReference of TPM_KH_OWNER is always in effect, but an OwnerReference of TPM_KH_REVOKE is only in effect until the owner is removed.
        /// </summary>
        private uint _ownerReference;
        /// <summary>
        /// When set, this flag prevents taking ownership of the TPM (TPM_CreateEndorsementKeyPair, TPM_TakeOwnership) until the next TPM_Init 
        /// – the ResetLock degrades the ability of the TPM to create an owner.
        /// All TPM protections remain in effect.
        /// TPM owners can set this value.
        /// Operator can clear it.
        /// </summary>
        private byte _disableResetLock;
        /// <summary>
        /// A series of Platform Configuration Register (PCR).
        /// </summary>
        private TPM_DIGEST[] _PCR;
        /// <summary>
        /// Deferred bit fields for physical presence
        /// </summary>
        private uint _deferredPhysicalPresence;

        /// <summary>
        /// Constructor: based on the number of (PCR)
        /// </summary>
        public TPM_STCLEAR_DATA(uint PCRNum)
        {
            // The counters, owner reference, reset lock and deferred physical presence bits all
            // start at zero, as they would after TPM_Init.
            _tag = 0x0023;
            _contextNonceKey = new TPM_NONCE();

            _countID = 0x00000000;
            _ownerReference = 0x00000000;
            _disableResetLock = (byte) 0x00;
            // Only the array is sized to PCRNum here. Its entries are not created, and a PCRNum of
            // zero gives an empty array.
            _PCR = new TPM_DIGEST[PCRNum];
            _deferredPhysicalPresence = 0x00000000;
        }

        /// <summary>
        /// Constructor: based on a nonce, leaves all fields at their defaults
        /// </summary>
        public TPM_STCLEAR_DATA(byte[] nonce)
        {
        }
    }
}
