using System;
using System.Linq;
using System.Numerics;
using System.Security.Cryptography;
using System.Text;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmUtils
{
    /// <summary>
    /// RSA encryption as the TPM decrypts it (TPM_ES_RSAESOAEP_SHA1_MGF1): OAEP padding with SHA-1,
    /// MGF1 and the label "TCPA", then the public key operation. RSACryptoServiceProvider takes no
    /// label, so the padding is made here.
    /// </summary>
    public static class RsaOaep
    {
        public static byte[] Encrypt(TPM_PUBKEY key, byte[] message)
        {
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            byte[] modulus = key.PubKey.Key;
            int k = modulus.Length;

            // DB = SHA-1(label) || zeros || 01 || message; EM = 00 || maskedSeed || maskedDB.
            byte[] db = new byte[k - 21];
            sha1.ComputeHash(Encoding.ASCII.GetBytes("TCPA")).CopyTo(db, 0);
            db[db.Length - message.Length - 1] = 1;
            message.CopyTo(db, db.Length - message.Length);
            byte[] seed = AuthSession.Nonce().Nonce;
            Mask(db, seed);
            Mask(seed, db);
            byte[] em = new byte[1].Concat(seed).Concat(db).ToArray();

            // The TPM's keys leave the exponent out when it is the default, 65537.
            byte[] exponent = key.AlgorithmParms.RsaKeyParms.Exponent;
            BigInteger c = BigInteger.ModPow(Number(em), Number(exponent ?? new byte[] { 1, 0, 1 }), Number(modulus));
            byte[] cipher = c.ToByteArray().Take(k).Reverse().ToArray();
            return new byte[k - cipher.Length].Concat(cipher).ToArray();
        }

        /// <summary>
        /// XORs MGF1-SHA-1(seed) into data.
        /// </summary>
        private static void Mask(byte[] data, byte[] seed)
        {
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            for (uint counter = 0; counter * 20 < data.Length; counter++)
            {
                byte[] h = sha1.ComputeHash(seed.Concat(Pack.ToBuffer(counter)).ToArray());
                for (int i = 0; i < 20 && counter * 20 + i < data.Length; i++)
                {
                    data[counter * 20 + i] ^= h[i];
                }
            }
        }

        /// <summary>
        /// A big-endian unsigned number.
        /// </summary>
        private static BigInteger Number(byte[] bigEndian)
        {
            return new BigInteger(bigEndian.Reverse().Concat(new byte[1]).ToArray());
        }
    }
}
