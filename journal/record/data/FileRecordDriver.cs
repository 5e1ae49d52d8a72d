/*
 * Reads and writes raw byte ranges at absolute offsets in one file, opening and closing the file
 * on each call. RecordDriver computes the offsets and applies the filters; this class only moves
 * bytes.
 */
using System;
using System.IO;

namespace journal.record.data
{
    class FileRecordDriver : RecordDriver
    {
        String path;

        internal FileRecordDriver(String path, DataFilter[] filters) : base(filters)
        {
            this.path = path;
        }

        protected override byte[] loadData(long start, int size)
        {
            FileStream fs = new FileStream(path, FileMode.Open, FileAccess.Read);

            byte[] data = new byte[size];

            int n;
            try
            {
                fs.Seek(start, SeekOrigin.Begin);
                // This is a single Read call. A shortfall, such as reading past the end of the
                // file, surfaces as an exception after the stream is closed.
                n = fs.Read(data, 0, size);
            }
            finally
            {
                fs.Close();
            }

            if (n != size)
            {
                throw new Exception("Less bytes read from file");
            }

            return data;
        }

        protected override void saveData(long start, int size, byte[] bytes)
        {

            FileStream fs = null;
            try
            {
                // OpenOrCreate keeps existing bytes and creates the file when it is absent, so
                // writing past the end extends the file.
                fs = new FileStream(path, FileMode.OpenOrCreate, FileAccess.Write);
                long s = fs.Seek(start, SeekOrigin.Begin);
                // Seek returns the new position, and any position other than start aborts the
                // write.
                if (s == start)
                {
                    fs.Write(bytes, 0, size);
                    fs.Flush();
                }
                else
                {
                    throw new Exception("Cannot move to the position " + "requested at " + start + " position: " + s);
                }
            }
            finally
            {
                if (fs != null)
                {
                    fs.Close();
                }
            }
        }
    }
}
