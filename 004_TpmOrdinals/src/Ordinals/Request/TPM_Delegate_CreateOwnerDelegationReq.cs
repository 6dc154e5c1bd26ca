using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Ordinal for TPM Delegate_CreateOwnerDelegation Request.
    /// </summary>
    public class TPM_Delegate_CreateOwnerDelegationReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// Order 2 puts the increment right after the inherited header fields on the wire, and Sha1
        /// includes it in the authorization digest, so changing either attribute changes the bytes
        /// that are hashed.
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private byte _increment;

        /// <summary>
        /// The public info is serialized and hashed as a nested structure, so its own field order
        /// is part of this command's digest.
        /// </summary>
        [Sha1]
        [Order(Order = 3)]
        private TPM_DELEGATE_PUBLIC _publicInfo;

        /// <summary>
        /// This field is hashed too, so its position at order 4 has to stay after the public info.
        /// </summary>
        [Sha1]
        [Order(Order = 4)]
        private TPM_AUTHDATA _delAuth;

        /// <summary>
        /// Constructor, initialize default members.
        /// </summary>
        public TPM_Delegate_CreateOwnerDelegationReq()
        {
            // Both constructors set the same ordinal, so a change to it must be made in both
            // places.
            _ordinal = uint.Parse("213");
            _publicInfo = new TPM_DELEGATE_PUBLIC();
            _delAuth = new TPM_AUTHDATA();
        }
        /// <summary>
        /// Constructor, initialize default members with specified TPM request header.
        /// </summary>
        /// <param name="header">The TPM request header.</param>
        public TPM_Delegate_CreateOwnerDelegationReq(TPM_HEADER header) : base(header)
        {
            _ordinal = uint.Parse("213");
            _publicInfo = new TPM_DELEGATE_PUBLIC();
            _delAuth = new TPM_AUTHDATA();
        }

        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        /// <returns>The string which represents the TPM_Delegate_CreateOwnerDelegationReq data.</returns>
        public override string ToString()
        {
            return base.ToString() +
                "Increment: " + Common.ValueOutput(_increment) +
                Common.NEW_LINE +
                "Public Info: " + _publicInfo.ToString() +
                Common.NEW_LINE +
                "Del Auth: " + _delAuth.ToString() +
                Common.NEW_LINE;
        }
        /// <summary>
        /// Increment count from ownership table.
        /// </summary>
        public byte Increment
        {
            get { return _increment; }
            set { _increment = value; }
        }

        /// <summary>
        /// Delegation settings.
        /// </summary>
        public TPM_DELEGATE_PUBLIC PublicInfo
        {
            get { return _publicInfo; }
            set { _publicInfo = value; }
        }

        /// <summary>
        /// Encrypted parameter to pay for resources.
        /// </summary>
        public TPM_AUTHDATA DelAuth
        {
            get { return _delAuth; }
            set { _delAuth = value; }
        }
    }
}
