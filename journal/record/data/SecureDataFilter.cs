/*
 * Encrypts output and decrypts input with the BouncyCastle RC4 stream cipher, using one engine per
 * direction and one shared key parameter. The cipher is re-initialised on every call, so each
 * buffer is processed from the start of the keystream. A buffer encrypted whole is therefore
 * decrypted whole, and the output keeps the input's length.
 */
using System;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Engines;
using Org.BouncyCastle.Crypto.Parameters;

namespace journal.record.data
{
    public class SecureDataFilter : DataFilter
    {
        IStreamCipher encryptCipher;
        IStreamCipher decryptCipher;
        ICipherParameters param;

        public SecureDataFilter(ref byte[] key)
        {
            this.encryptCipher = new RC4Engine();
            this.decryptCipher = new RC4Engine();
            this.param = new KeyParameter(key);
        }

        private byte[] transform(IStreamCipher cipher, ref byte[] input)
        {
            try
            {
                byte[] output = new byte[input.Length];
                cipher.ProcessBytes(input, 0, input.Length, output, 0);
                return output;
            }
            catch (Exception)
            {
            }

            // Any cipher error yields an empty array instead of an exception.
            return new byte[0];
        }

        public byte[] input(ref byte[] bytes)
        {
            decryptCipher.Init(false, param);
            return this.transform(decryptCipher, ref bytes);
        }

        public byte[] output(ref byte[] bytes)
        {
            encryptCipher.Init(true, param);
            return this.transform(encryptCipher, ref bytes);
        }
    }
}
