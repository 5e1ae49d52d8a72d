/*
 * Protects a data key by encrypting it with a key derived from a password and storing the result
 * through a KeyLoader. saveKey encrypts and hands the bytes to the loader, and loadKey reads them
 * back and decrypts with the same derived key, so both need the same password. Both use triple DES
 * in CBC mode with padding.
 */
using System;
using System.IO;
using System.Text;

using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Engines;
using Org.BouncyCastle.Crypto.Modes;
using Org.BouncyCastle.Crypto.Paddings;
using Org.BouncyCastle.Crypto.Parameters;


namespace journal.security
{
    public class EncryptKey
    {
        private KeyLoader loader;

        public EncryptKey(KeyLoader loader)
        {
            this.loader = loader;
        }

        public byte[] loadKey(String password)
        {
            byte[] keyEncryptionKey = getKeyEncryptionKey(password);
            PaddedBufferedBlockCipher cipher = new PaddedBufferedBlockCipher(new CbcBlockCipher(new DesEdeEngine()));
            cipher.Init(false, new KeyParameter(keyEncryptionKey));

            MemoryStream outStream = new MemoryStream();
            byte[] buf = loader.load();
            // Decrypted output never exceeds the input length, so one buffer of that size holds
            // the output of ProcessBytes and then of DoFinal, reused once its bytes are in the
            // stream.
            byte[] outBuf = new byte[buf.Length];
            int oLen = cipher.ProcessBytes(buf, 0, buf.Length, outBuf, 0);
            outStream.Write(outBuf, 0, oLen);
            oLen = cipher.DoFinal(outBuf, 0);
            if (oLen > 0)
            {
                outStream.Write(outBuf, 0, oLen);
            }           
            byte[] keyBytes = outStream.ToArray();

            outStream.Close();
            return keyBytes;
        }

        /// <summary>
        /// The derived key is the MD5 hash of the password reversed and encoded as UTF-16, 16 bytes
        /// long, a length DesEdeEngine accepts. For example, "abc" is hashed as the bytes of "cba".
        /// </summary>
        private static byte[] getKeyEncryptionKey(string password)
        {
            
            byte[] keyEncryptionKey;
            char[] chs = password.ToCharArray();
            char[] newchs = new char[chs.Length];
            for (int i = 0; i < chs.Length; i++)
            {
                newchs[chs.Length - i - 1] = chs[i];
            }
            keyEncryptionKey = SecurityUtil.hash(Encoding.Unicode.GetBytes(new string(newchs)));
            
            return keyEncryptionKey;
        }

        public void saveKey(byte[] keyBytes, String password)
        {

            byte[] keyEncryptionKey = getKeyEncryptionKey(password);
            PaddedBufferedBlockCipher cipher = new PaddedBufferedBlockCipher(new CbcBlockCipher(new DesEdeEngine()));
            cipher.Init(true, new KeyParameter(keyEncryptionKey));
            MemoryStream outStream = new MemoryStream();
            byte[] outBuf = new byte[keyBytes.Length];
            // With padding, a 24-byte key from SecurityUtil.generateKey yields 16 bytes here and
            // 16 more from DoFinal, so 32 bytes are saved.
            int oLen = cipher.ProcessBytes(keyBytes, 0, keyBytes.Length, outBuf, 0);
            outStream.Write(outBuf, 0, oLen);
            oLen = cipher.DoFinal(outBuf, 0);
            if (oLen > 0)
            {
                outStream.Write(outBuf, 0, oLen);
            }
            loader.save(outStream.ToArray());
            outStream.Close();
        }


    }
}
