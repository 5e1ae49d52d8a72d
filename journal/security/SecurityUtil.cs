/*
 * Hashing and key generation helpers built on BouncyCastle. Strings get SHA-256 over their UTF-16
 * bytes, returned as 64 hex characters. Byte arrays get a 16-byte MD5 digest. generateKey returns
 * a fresh random 24-byte triple DES key.
 */
using System;
using System.Text;

using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Digests;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.Crypto.Generators;

namespace journal.security
{
    public class SecurityUtil
    {
        /* calculate password hash */
        public static String hash(String password)
        {

            IDigest md = new Sha256Digest();
            byte[] value = new byte[md.GetDigestSize()];

            byte[] bytes = Encoding.Unicode.GetBytes(password);
            md.BlockUpdate(bytes, 0, bytes.Length);
            md.DoFinal(value, 0);
            return Encoding.ASCII.GetString(Org.BouncyCastle.Utilities.Encoders.Hex.Encode(value));
        }


        public static byte[] hash(byte[] bytes)
        {
            IDigest md5 = new MD5Digest();
            return doHash(md5, bytes);
        }

        /// <summary>
        /// Each caller passes a new digest, so no state carries over between calls. The output size
        /// follows the digest, for example 16 bytes for MD5.
        /// </summary>
        private static byte[] doHash(IDigest digest, byte[] bytes)
        {
            byte[] hash = new byte[digest.GetDigestSize()];

            digest.BlockUpdate(bytes, 0, bytes.Length);
            digest.DoFinal(hash, 0);

            return hash;
        }


        public static byte[] generateKey()
        {
            SecureRandom random = new SecureRandom();
            DesEdeKeyGenerator keygen = new DesEdeKeyGenerator();
            keygen.Init(new KeyGenerationParameters(random, 192));
            return keygen.GenerateKey();
        }
    }
}
