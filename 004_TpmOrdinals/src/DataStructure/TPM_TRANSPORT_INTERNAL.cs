namespace TpmOrdinals.DataStructure
{
    using System;
    using System.Runtime.InteropServices;
    using TpmOrdinals.Utils;

    /// <summary>
    /// The TPM_TRANSPORT_INTERNAL class is used for internal data
    /// when the authorization mode is set to TPM_TRANSPORT_EXCLUSIVE.
    /// The TPM_TRANSPORT_INTERNAL structure serves as a pre-command
    /// and post-command validation ticket and is an input to
    /// TPM_EstablishTransport and TPM_ExecuteTransport.
    /// </summary>
    /// <remarks>The TPM_TRANSPORT_INTERNAL class contains the attributes and the methods that
    /// are necessary to authorize the operation and to read the public
    /// key of the keypair (see Main Specification, part 2, section 4.8).
    /// </remarks>
    /// <seealso cref="TpmOrdinals.DataStructure.TPM_AUTH_SESSION">TpmOrdinals.DataStructure.TPM_AUTH_SESSION Struct</seealso>
    /// <seealso cref="TpmOrdinals.DataStructure.TPM_TRANSPORT_PUBLIC">TpmOrdinals.DataStructure.TPM_TRANSPORT_PUBLIC class</seealso>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_TRANSPORT_INTERNAL
    {
        /// <summary>
        /// Tag with the value of TPM_TAG_TRANSPORT_INTERNAL
        /// </summary>
        private ushort _tag;
        /// <summary>
        /// Data internal to the TPM with the strength TPM_TRANSPORT_PUBLIC.strength==strictness
        /// </summary>
        private TPM_AUTHDATA _authData;
        /// <summary>
        /// Transport key
        /// </summary>
        private TPM_TRANSPORT_PUBLIC _transPublic;
        /// <summary>
        /// This indicates the handle created by the TPM for an authorization session based upon TPM_EstablishTransport()
        /// </summary>
        private uint _transHandle;
        /// <summary>
        /// This value is the current nonce value associated with the authorization session
        /// </summary>
        private TPM_NONCE _transNonceEven;
        /// <summary>
        /// Digest of command to be executed. Save for checking in TPM_ExecuteTransport
        /// </summary>
        private TPM_DIGEST _transDigest;
        /// <summary>
        /// This is the constructor that construct an instance of the TPM_TRANSPORT_INTERNAL with the default values.
        /// </summary>
        public TPM_TRANSPORT_INTERNAL()
        {
            // The tag identifies the structure type and defaults to TPM_TAG_TRANSPORT_INTERNAL.
            _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_TRANSPORT_INTERNAL;
            _authData = new TPM_AUTHDATA();
            _transPublic = new TPM_TRANSPORT_PUBLIC();
            // Handle 0 means no transport session has been recorded yet.
            _transHandle = 0;
            _transNonceEven = new TPM_NONCE();
            _transDigest = new TPM_DIGEST();
        }
        /// <summary>
        /// This is the constructor that construct an instance of the TPM_TRANSPORT_INTERNAL with the specified parameters.
        /// </summary>
        /// <param name="tag">The tag for this new TPM_TRANSPORT_INTERNAL with the value of TPM_TAG_TRANSPORT_INTERNAL</param>
        /// <param name="authData">The internal data for the TPM. This is for internal use</param>
        /// <param name="transPublic">The transaction public key</param>
        /// <param name="transHandle">The returned handle of the created transaction</param>
        /// <param name="transNonceEven">The TPM's answer for the encryption protocol</param>
        /// <param name="transDigest">Digest of command to be executed. Save for checking in TPM_ExecuteTransport</param>
        public TPM_TRANSPORT_INTERNAL(ushort tag, TPM_AUTHDATA authData, TPM_TRANSPORT_PUBLIC transPublic, uint transHandle,
            TPM_NONCE transNonceEven, TPM_DIGEST transDigest)
        {
            // The arguments are stored by reference and not validated, so the caller's objects
            // become shared with this instance.
            _tag = tag;
            _authData = authData;
            _transPublic = transPublic;
            _transHandle = transHandle;
            _transNonceEven = transNonceEven;
            _transDigest = transDigest;
        }
        /// <summary>
        /// This is the constructor that construct an instance of the TPM_TRANSPORT_INTERNAL with the specified TPM_TRANSPORT_INTERNAL instance.
        /// </summary>
        /// <param name="source">The other TPM_TRANSPORT_INTERNAL instance that data is copied from</param>
        public TPM_TRANSPORT_INTERNAL(TPM_TRANSPORT_INTERNAL source)
        {
            _tag = source._tag;
            // New nested objects are built from the source's, so this instance never shares its
            // nested references with the source. The source and its nested fields must be
            // non-null.
            _authData = new TPM_AUTHDATA(source._authData.AuthData);
            _transPublic = new TPM_TRANSPORT_PUBLIC(source._transPublic);
            _transHandle = source._transHandle;
            _transNonceEven = new TPM_NONCE(source._transNonceEven);
            _transDigest = new TPM_DIGEST(source._transDigest);
        }
        /// <summary>
        /// Gets the parameter content of the instance of the TPM_TRANSPORT_INTERNAL class in the string format.
        /// </summary>
        /// <returns>The data of all fields (heading and the instance value) in the TPM_TRANSPORT_INTERNAL instance in the string format</returns>
        public override string ToString()
        {
            // Each nested structure prints through its own ToString, so none of them may be null
            // here.
            return "Tag: " + Common.TpmTagOutput(_tag) + Common.NEW_LINE +
                "AuthData: " + _authData.ToString() + Common.NEW_LINE +
                "TransPublic: " + _transPublic.ToString() + Common.NEW_LINE +
                "TransHandle: " + Common.ValueOutput(_transHandle) + Common.NEW_LINE +
                "TransNonceEven: " + _transNonceEven.ToString() + Common.NEW_LINE +
                "TransDigest: " + _transDigest.ToString() + Common.NEW_LINE;
        }
        /// <summary>
        /// The tag for this TPM_TRANSPORT_INTERNAL with the value of TPM_TAG_TRANSPORT_INTERNAL
        /// </summary>
        public ushort Tag
        {
            get
            {
                // TPM_TAG_TRANSPORT_INTERNAL
                return _tag;
            }
            set
            {
                // Other structure tags are accepted without a check, so callers decide whether a
                // mismatch matters.
                _tag = value;
            }
        }
        /// <summary>
        /// The internal data for the TPM. This is for internal use
        /// </summary>
        public TPM_AUTHDATA AuthData
        {
            get
            {
                return _authData;
            }
            set
            {
                _authData = value;
            }
        }
        /// <summary>
        /// The transaction public key
        /// </summary>
        public TPM_TRANSPORT_PUBLIC TransPublic
        {
            get
            {
                return _transPublic;
            }
            set
            {
                _transPublic = value;
            }
        }
        /// <summary>
        /// The returned handle of the created transaction
        /// </summary>
        public uint TransHandle
        {
            get
            {
                return _transHandle;
            }
            set
            {
                _transHandle = value;
            }
        }
        /// <summary>
        /// The TPM's answer for the encryption protocol
        /// </summary>
        public TPM_NONCE TransNonceEven
        {
            get
            {
                return _transNonceEven;
            }
            set
            {
                _transNonceEven = value;
            }
        }
        /// <summary>
        /// Digest of command to be executed. Save for checking in TPM_ExecuteTransport
        /// </summary>
        public TPM_DIGEST TransDigest
        {
            get
            {
                return _transDigest;
            }
            set
            {
                _transDigest = value;
            }
        }
    }
}
