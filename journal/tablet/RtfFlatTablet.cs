/*
 * Tablet holding one whole document in path/name.swf, kept entirely in memory as content. load
 * reads the whole file, runs it through the filter and replaces content. save filters content and
 * overwrites the file. Both hold the instance mutex. An encrypting filter is chosen when the
 * property enables it.
 */
using System;
using journal.record;
using journal.record.data;

using System.IO;
using System.Threading;

namespace journal.tablet
{
    public class RtfFlatTablet : JournalTablet
    {
        public const String TABLET_TYPE = "Waterflow";

        public const String DOC_TYPE = "wjf";

        public const String TABLET_TYPE_DESC = "Single Document Tablet";

        /// <summary>
        /// Read buffer size in bytes. Longer files are read in chunks of this size.
        /// </summary>
        private const int MAX = 10 * 1024;

        private DataFilter filter;
        private Mutex mutex = new Mutex();

        String filePath;

        byte[] content;

        public RtfFlatTablet(TabletProperty prop)
            : base(prop)
        {
            content = new byte[0]; // make sure content is not null  

            filePath = prop.getPath() + "/" + prop.getName() + ".swf";

            if (prop.isEncryptionEnabled())
            {
                byte[] key = prop.getKey();
                this.filter = new SecureDataFilter(ref key);
            }
            else
            {
                this.filter = new NoopDataFilter();
            }
        }

        public override String getDocType()
        {
            return DOC_TYPE;
        }

        public override String getTopicType()
        {
            return TABLET_TYPE;
        }

        public byte[] getContent()
        {
            return content;
        }

        public void setContent(byte[] bytes)
        {
            content = bytes;
        }

        public override void load()
        {
            mutex.WaitOne();

            FileStream fs = null;
            try
            {
                // A missing file throws from the FileStream constructor, and content keeps its
                // previous value.
                fs = new FileStream(filePath, FileMode.Open, FileAccess.Read);

                int start = 0;

                byte[] data = new byte[MAX];

                fs.Seek(start, SeekOrigin.Begin);

                byte[] filteredData;
                MemoryStream ms = new MemoryStream();
                int n;
                // Loops until Read returns 0, appending each chunk, so the whole file is collected
                // whatever its size.
                while (fs.CanRead && (n = fs.Read(data, 0, MAX)) > 0)
                {
                    ms.Write(data, 0, n);
                }
                fs.Close();

                byte[] raw = ms.ToArray();
                // The data is filtered as one buffer, matching save, which also filters the whole
                // content at once.
                filteredData = filter.input(ref raw);
                content = filteredData;
                ms.Close();
                ms.Dispose();
            }
            finally
            {
                if (fs != null)
                {
                    fs.Close();
                }
                mutex.ReleaseMutex();
            }
        }

        public override void save()
        {
            mutex.WaitOne();

            FileStream fs = null;
            try
            {
                byte[] filteredData = filter.output(ref content);

                // FileMode.Create truncates an existing file, so a shorter document leaves no old
                // bytes behind.
                fs = new FileStream(filePath, FileMode.Create, FileAccess.Write);

                if (fs.CanWrite)
                {
                    fs.Write(filteredData, 0, filteredData.Length);
                    fs.Flush();
                    fs.Close();
                }
            }
            finally
            {
                if (fs != null)
                {
                    fs.Close();
                }
                mutex.ReleaseMutex();
            }
        }

        public override void close()
        {
            // Releases the content; load gives it a value again.
            content = null;
        }
    }
}
