using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using TpmOrdinals;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using Utils;

namespace TpmUtils
{
    /// <summary>
    /// A TPM 1.2 authorisation session that TpmSession opened (OIAP or OSAP), used for one command.
    /// The command is authorised with HMAC-SHA1(key, inParamDigest || nonceEven || nonceOdd ||
    /// continueAuthSession): the parameter digest is the SHA-1 of the request's [Sha1] fields in
    /// Order sequence (the ordinal first), the rest the trailer's [HmacAttribute1] fields. The key
    /// is the entity's auth data (OIAP) or the OSAP shared secret. continueAuthSession is false, so
    /// the TPM frees the session with the command, whatever its outcome.
    /// </summary>
    public class AuthSession
    {
        private uint _handle;
        private TPM_NONCE _nonceEven;
        private TPM_NONCE _nonceOdd;
        private byte[] _key;

        public AuthSession(uint handle, TPM_NONCE nonceEven, byte[] key)
        {
            _handle = handle;
            _nonceEven = nonceEven;
            _nonceOdd = Nonce();
            _key = key;
        }

        /// <summary>
        /// Twenty random bytes from this machine.
        /// </summary>
        public static TPM_NONCE Nonce()
        {
            return new TPM_NONCE(new Rng().getRandomByteBuffer(TPM_CONSTANT.NONCE_SIZE));
        }

        public TPM_NONCE NonceEven
        {
            get { return _nonceEven; }
        }

        public TPM_NONCE NonceOdd
        {
            get { return _nonceOdd; }
        }

        /// <summary>
        /// A new auth value as the TPM takes it over an OSAP session (ADIP): auth XOR
        /// SHA-1(shared secret || nonce).
        /// </summary>
        public TPM_AUTHDATA EncryptAuth(TPM_AUTHDATA auth, TPM_NONCE nonce)
        {
            byte[] pad = new SHA1CryptoServiceProvider().ComputeHash(_key.Concat(nonce.Nonce).ToArray());
            return new TPM_AUTHDATA(auth.AuthData.Select((b, i) => (byte)(b ^ pad[i])).ToArray());
        }

        /// <summary>
        /// Authorises req, sends it and fills resp.
        /// </summary>
        /// <returns>The TPM's return code.</returns>
        public uint Send(TPM_ORD_REQ_AUTH1 req, TPM_ORD_RESP_AUTH1 resp)
        {
            req.Trailer1 = new TPM_TRAILER_REQ_AUTH1(_handle, _nonceEven, _nonceOdd, TPM_CONSTANT.FALSE, new TPM_AUTHDATA());
            req.Trailer1.OwnerAuth = new TPM_AUTHDATA(Hmac(req, req.Trailer1));
            return TpmGeneral.SendTpmOrdinal(req, resp);
        }

        private byte[] Hmac(object message, object trailer)
        {
            byte[] digest = new SHA1CryptoServiceProvider().ComputeHash(Fields(message, typeof(Sha1Attribute)));
            return new HMACSHA1(_key).ComputeHash(digest.Concat(Fields(trailer, typeof(HmacAttribute1))).ToArray());
        }

        /// <summary>
        /// The fields of obj that carry the attribute, packed and in the order Pack writes them.
        /// </summary>
        private static byte[] Fields(object obj, Type attribute)
        {
            FieldInfo[] fields = obj.GetType().GetFields(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance);
            Pack.SortFieldInfo(fields);
            MemoryStream buffer = new MemoryStream();
            foreach (FieldInfo fi in fields)
            {
                object value = fi.GetValue(obj);
                if (value != null && fi.IsDefined(attribute, false))
                {
                    byte[] packed = Pack.ToBuffer(value);
                    buffer.Write(packed, 0, packed.Length);
                }
            }
            return buffer.ToArray();
        }
    }
}
