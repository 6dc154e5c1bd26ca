using System;
using TPMConfig;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using TpmOrdinals.Utils;
using Utils;
using TPM_PERMANENT_FLAGS = TpmOrdinals.DataStructure.TPM_PERMANENT_FLAGS;
using TPM_STCLEAR_FLAGS = TpmOrdinals.DataStructure.TPM_STCLEAR_FLAGS;

namespace TpmUtils
{
    /// <summary>
    /// TPM administration: startup and self-test, physical presence, enable/activate/clear, and
    /// the TPM_GetCapability queries on the TPM's state. Each command returns the TPM's return
    /// code; a query behind a property throws when the TPM refuses it.
    /// </summary>
    public class TpmAdmin
    {
        private TpmConfig _config;

        private TpmAdmin()
        {
            _config = TpmConfig.GetInstance();
        }

        public static TpmAdmin GetInstance()
        {
            return Singleton<TpmAdmin>.GetInstance(delegate()
            {
                return new TpmAdmin();
            });
        }

        #region Capability queries

        /// <summary>
        /// TPM_GetCapability with a 4-byte sub-capability (a property, flag set or resource type).
        /// </summary>
        public uint GetCapability(uint capArea, uint subCap, out byte[] outData)
        {
            return GetCapability(capArea, Pack.ToBuffer(subCap), out outData);
        }

        private uint GetCapability(uint capArea, byte[] subCap, out byte[] outData)
        {
            TPM_GetCapabilityReq req = new TPM_GetCapabilityReq();
            TPM_GetCapabilityResp resp = new TPM_GetCapabilityResp();
            req.CapArea = capArea;
            req.SubCap = subCap;
            req.SubCapSize = (uint)subCap.Length;

            uint status = TpmGeneral.SendTpmOrdinal(req, resp);
            outData = resp.Resp;
            return status;
        }

        /// <summary>
        /// The capability's answer parsed into obj when the TPM gives it; throws when it can't be parsed.
        /// </summary>
        private uint GetCapability(uint capArea, byte[] subCap, object obj)
        {
            byte[] outData;
            uint status = GetCapability(capArea, subCap, out outData);
            if (status == 0 && obj.ToObject(outData) != 0)
            {
                throw new Exception("Unexpected capability data: " + HexEncoding.ToString(outData));
            }
            return status;
        }

        /// <summary>
        /// The capability's answer parsed into obj; throws when the TPM refuses the query.
        /// </summary>
        private T Query<T>(uint capArea, byte[] subCap, T obj)
        {
            Check(GetCapability(capArea, subCap, obj));
            return obj;
        }

        private static void Check(uint status)
        {
            TpmGeneral.Check("TPM_GetCapability", status);
        }

        /// <summary>
        /// A TPM_CAP_PROPERTY value (a UINT32).
        /// </summary>
        internal uint GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY property)
        {
            byte[] outData;
            Check(GetCapability((uint)TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_PROPERTY, (uint)property, out outData));
            return Pack.ToUInt32(outData);
        }

        private TPM_KEY_HANDLE_LIST GetHandles(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE resType)
        {
            return Query((uint)TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_HANDLE, Pack.ToBuffer((uint)resType),
                new TPM_KEY_HANDLE_LIST());
        }

        public uint GetTPMVersionInfo(out TPM_CAP_VERSION_INFO versionInfo)
        {
            versionInfo = new TPM_CAP_VERSION_INFO();
            return GetCapability((uint)TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_VERSION_VAL, new byte[0], versionInfo);
        }

        public uint GetTPM_PERMANENT_FLAGS(out TPM_PERMANENT_FLAGS flags)
        {
            flags = new TPM_PERMANENT_FLAGS();
            return GetFlags(TPM_CAPABILITY_AREA._TPM_CAP_FLAG.TPM_CAP_FLAG_PERMANENT, flags);
        }

        public uint GetTPM_STCLEAR_FLAGS(out TPM_STCLEAR_FLAGS flags)
        {
            flags = new TPM_STCLEAR_FLAGS();
            return GetFlags(TPM_CAPABILITY_AREA._TPM_CAP_FLAG.TPM_CAP_FLAG_VOLATILE, flags);
        }

        private uint GetFlags(TPM_CAPABILITY_AREA._TPM_CAP_FLAG which, object flags)
        {
            return GetCapability((uint)TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_FLAG, Pack.ToBuffer((uint)which), flags);
        }

        /// <summary>
        /// The TPM's state as "enabled/active/owned" ... "disabled/inactive/no-owner": current is
        /// true for the state now (TPM_STCLEAR_FLAGS.deactivated), false for the one the next
        /// TPM_Startup(ST_CLEAR) gives (TPM_PERMANENT_FLAGS.deactivated).
        /// </summary>
        public string TpmState(bool current)
        {
            TPM_PERMANENT_FLAGS perm;
            TPM_STCLEAR_FLAGS stClear;
            byte[] owner;
            Check(GetTPM_PERMANENT_FLAGS(out perm));
            Check(GetTPM_STCLEAR_FLAGS(out stClear));
            Check(GetCapability((uint)TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_PROPERTY,
                (uint)TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_OWNER, out owner));

            return (perm.Disable != 0 ? "disabled" : "enabled") +
                ((current ? stClear.Deactivated : perm.Deactivated) != 0 ? "/inactive" : "/active") +
                (owner[0] != 0 ? "/owned" : "/no-owner");
        }

        public TPM_KEY_HANDLE_LIST GetLoadedSessions
        {
            get { return GetHandles(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_AUTH); }
        }

        public TPM_KEY_HANDLE_LIST GetLoadedTransports
        {
            get { return GetHandles(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_TRANS); }
        }

        public TPM_KEY_HANDLE_LIST GetLoadedCounters
        {
            get { return GetHandles(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_COUNTER); }
        }

        public TPM_KEY_HANDLE_LIST GetLoadedKeys
        {
            get { return GetHandles(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_KEY); }
        }

        public TPM_KEY_HANDLE_LIST GetDAATPM
        {
            get { return GetHandles(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_DAA_TPM); }
        }

        public TPM_KEY_HANDLE_LIST GetLoadedContext
        {
            get { return GetHandles(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_CONTEXT); }
        }

        public uint GetAvailableAuthSessions
        {
            get { return GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_AUTHSESS); }
        }

        public uint GetAvailableTransportSessions
        {
            get { return GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_TRANSESS); }
        }

        public uint GetAvailableCounters
        {
            get { return GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_COUNTERS); }
        }

        public uint GetAvailableKeys
        {
            get { return GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_KEYS); }
        }

        public uint GetAvailableDAA
        {
            get { return GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_DAASESS); }
        }

        public uint GetAvailabeContext
        {
            get { return GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_CONTEXT); }
        }

        /// <summary>
        /// TPM_STARTUP_EFFECTS: what TPM_Startup does to the TPM's state.
        /// </summary>
        public uint GetStartUpEffects
        {
            get { return GetProperty(TPM_CAPABILITY_AREA._TPM_CAP_PROPERTY.TPM_CAP_PROP_STARTUP_EFFECT); }
        }

        /// <summary>
        /// The dictionary attack mitigation state for the owner's authorisation (TPM_CAP_DA_LOGIC).
        /// </summary>
        public TPM_DA_INFO GetDAInfo
        {
            get
            {
                return Query((uint)TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_DA_LOGIC,
                    Pack.ToBuffer((ushort)TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_OWNER), new TPM_DA_INFO());
            }
        }

        #endregion

        #region Startup and self-test

        public uint SaveState()
        {
            return TpmGeneral.SendTpmOrdinal(new TPM_SaveStateReq(), new TPM_SaveStateResp());
        }

        public uint ContinueSelfTest()
        {
            return TpmGeneral.SendTpmOrdinal(new TPM_ContinueSelfTestReq(), new TPM_ContinueSelfTestResp());
        }

        public uint SelfTestFull()
        {
            return TpmGeneral.SendTpmOrdinal(new TPM_SelfTestFullReq(), new TPM_SelfTestFullResp());
        }

        public uint GetTestResult(out byte[] outData)
        {
            TPM_GetTestResultResp resp = new TPM_GetTestResultResp();
            uint status = TpmGeneral.SendTpmOrdinal(new TPM_GetTestResultReq(), resp);
            outData = resp.OutData;
            return status;
        }

        #endregion

        #region Physical presence commands

        /// <summary>
        /// TSC_PhysicalPresence with the given TPM_PHYSICAL_PRESENCE bits.
        /// </summary>
        public uint PhysicalPresencePresent(ushort physicalPresence)
        {
            TSC_PhysicalPresenceReq req = new TSC_PhysicalPresenceReq();
            req.PhysicalPresence = physicalPresence;
            return TpmGeneral.SendTpmOrdinal(req, new TSC_PhysicalPresenceResp());
        }

        public uint PhysicalEnable()
        {
            return TpmGeneral.SendTpmOrdinal(new TPM_PhysicalEnableReq(), new TPM_PhysicalEnableResp());
        }

        public uint PhysicalDisable()
        {
            return TpmGeneral.SendTpmOrdinal(new TPM_PhysicalDisableReq(), new TPM_PhysicalDisableResp());
        }

        /// <summary>
        /// Sets the permanent deactivated flag (1 deactivates, 0 activates); the TPM applies it at
        /// the next TPM_Startup(ST_CLEAR).
        /// </summary>
        public uint PhysicalSetDeactivated(byte state)
        {
            TPM_PhysicalSetDeactivatedReq req = new TPM_PhysicalSetDeactivatedReq();
            req.State = state;
            return TpmGeneral.SendTpmOrdinal(req, new TPM_PhysicalSetDeactivatedResp());
        }

        /// <summary>
        /// TPM_ForceClear; with gotClear, a successful clear also resets the counters and ticks
        /// (ConfCrypto.GotClear) and drops the key handles (ConfStorage.GotClear) the settings keep.
        /// </summary>
        public uint ForceClear(bool gotClear)
        {
            uint status = TpmGeneral.SendTpmOrdinal(new TPM_ForceClearReq(), new TPM_ForceClearResp());
            if (status == 0 && gotClear)
            {
                _config.ConfCrypto.GotClear();
                _config.ConfStorage.GotClear();
            }
            return status;
        }

        public uint DisableForceClear()
        {
            return TpmGeneral.SendTpmOrdinal(new TPM_DisableForceClearReq(), new TPM_DisableForceClearResp());
        }

        /// <summary>
        /// TPM_SetOperatorAuth; once the TPM takes it, it is kept as ConfAdmin.OperatorAuthData.
        /// </summary>
        public uint SetOperatorAuth(byte[] operatorAuth)
        {
            TPM_SetOperatorAuthReq req = new TPM_SetOperatorAuthReq();
            req.OperatorAuth = new TPM_AUTHDATA(operatorAuth);
            uint status = TpmGeneral.SendTpmOrdinal(req, new TPM_SetOperatorAuthResp());
            if (status == 0)
            {
                _config.ConfAdmin.OperatorAuthData = operatorAuth;
            }
            return status;
        }

        #endregion

        #region Owner commands

        /// <summary>
        /// TPM_ReadPubek, then TPM_TakeOwnership over an OIAP session keyed with the new owner auth:
        /// both secrets go to the TPM encrypted under the endorsement key. Once the TPM takes them,
        /// they are kept as ConfAdmin.OwnerAuthData and SrkAuthData, the SRK's public key as SrkPub.
        /// </summary>
        /// <returns>The TPM's return code; TPM_ReadPubek's when it refuses to give the key.</returns>
        public uint TakeOwnership(byte[] ownerAuth, byte[] srkAuth, TPM_KEY srkParams, out TPM_KEY_GEN srk)
        {
            TPM_ReadPubekReq readPubek = new TPM_ReadPubekReq();
            TPM_ReadPubekResp pubek = new TPM_ReadPubekResp();
            readPubek.AntiReplay = _config.ConfReporting.EKReset;
            srk = null;
            uint status = TpmGeneral.SendTpmOrdinal(readPubek, pubek);
            if (status != 0)
            {
                return status;
            }

            TPM_TakeOwnershipReq req = new TPM_TakeOwnershipReq();
            TPM_TakeOwnershipResp resp = new TPM_TakeOwnershipResp();
            req.EncOwnerAuth = RsaOaep.Encrypt(pubek.PubEndorsementKey, ownerAuth);
            req.EncOwnerAuthSize = (uint)req.EncOwnerAuth.Length;
            req.EncSrkAuth = RsaOaep.Encrypt(pubek.PubEndorsementKey, srkAuth);
            req.EncSrkAuthSize = (uint)req.EncSrkAuth.Length;
            req.SrkParams = srkParams;
            status = TpmSession.GetInstance().CreateOIAP(ownerAuth).Send(req, resp);
            if (status == 0)
            {
                srk = resp.SrkPub;
                _config.ConfAdmin.OwnerAuthData = ownerAuth;
                _config.ConfAdmin.SrkAuthData = srkAuth;
                _config.ConfAdmin.SrkPub = srk.PubKey;
            }
            return status;
        }

        public uint ResetLockValue()
        {
            return OwnerCommand(new TPM_ResetLockValueReq(), new TPM_ResetLockValueResp());
        }

        public uint OwnerClear()
        {
            return OwnerCommand(new TPM_OwnerClearReq(), new TPM_OwnerClearResp());
        }

        public uint DisableOwnerClear()
        {
            return OwnerCommand(new TPM_DisableOwnerClearReq(), new TPM_DisableOwnerClearResp());
        }

        public uint TPMEnableUsingSetCapabilityWithAuth()
        {
            return SetDisable(TpmOrdinals.DataEnum.TPM_CONSTANT.FALSE);
        }

        public uint TPMDisableUsingSetCapabilityWithAuth()
        {
            return SetDisable(TpmOrdinals.DataEnum.TPM_CONSTANT.TRUE);
        }

        /// <summary>
        /// TPM_SetCapability of the permanent flag disable, authorised by the owner.
        /// </summary>
        private uint SetDisable(byte disable)
        {
            TPM_SetCapabilityReq req = new TPM_SetCapabilityReq();
            req.CapArea = (uint)TPM_CAPABILITY_AREA._TPM_SET_CAPABILITY_AREA.TPM_SET_PERM_FLAGS;
            req.SubCap = Pack.ToBuffer((uint)TpmOrdinals.DataType.TPM_PERMANENT_FLAGS._TPM_PERMANENT_FLAGS.TPM_PF_DISABLE);
            req.SubCapSize = (uint)req.SubCap.Length;
            req.SetValue = new byte[] { disable };
            req.SetValueSize = 1;
            return OwnerCommand(req, new TPM_SetCapabilityResp());
        }

        /// <summary>
        /// An owner command over an OIAP session keyed with ConfAdmin.OwnerAuthData.
        /// </summary>
        private uint OwnerCommand(TpmOrdinals.TPM_ORD_REQ_AUTH1 req, TpmOrdinals.TPM_ORD_RESP_AUTH1 resp)
        {
            return TpmSession.GetInstance().CreateOIAP(_config.ConfAdmin.OwnerAuthData).Send(req, resp);
        }

        #endregion
    }
}
