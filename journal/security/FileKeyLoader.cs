/*
 * Keeps key bytes in a single file: load reads the whole file into memory, and save writes the
 * given bytes to it.
 */
using System;
using System.IO;

namespace journal.security
{
    public class FileKeyLoader : KeyLoader
    {
        private String file;

        public FileKeyLoader(String file)
        {
            this.file = file;
        }

        #region KeyLoader 成员

        byte[] KeyLoader.load()
        {
            FileStream f = new FileStream(file, System.IO.FileMode.Open, FileAccess.Read);
            byte[] keyBytes = new byte[f.Length];
            f.Read(keyBytes, 0, keyBytes.Length);
            f.Close();
            return keyBytes;
        }

        void KeyLoader.save(byte[] bytes)
        {
            // FileMode.Create truncates an existing file, so a shorter key leaves no old bytes
            // behind.
            FileStream f = new FileStream(file, System.IO.FileMode.Create, FileAccess.Write);
            f.Write(bytes, 0, bytes.Length);
            f.Flush();
            f.Close();
        }

        #endregion
    }
}
