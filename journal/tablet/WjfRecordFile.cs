/*
 * Recovers RTF records from a .wjf file laid out in fixed-size blocks. open sets the starting
 * offset. Each call to next skips blocks until one begins with the RTF prolog, then gathers blocks
 * until one ends in 16 zero bytes. It builds a record whose header holds the first and last block
 * index and the content length. The calls share the byte offset, the running block counter and the
 * open stream, so open must come before next, and close releases the stream.
 */
using System;
using System.IO;

using journal.tablet;
using journal.record;

namespace journal.tablet
{
	public class WjfRecordFile
	{
        private const int DEF_BLOCK_SIZE = 1024;
        private string dir;
        private String tabletName;
		/// <summary>
		/// Byte offset of the next block to read, not a record count.
		/// </summary>
		private long count;
		private int blockSize;
		private FileStream fs;
		/// <summary>
		/// Number of blocks read since open; the block just read has index blockCount - 1.
		/// </summary>
		private int blockCount;
		private byte[] HEADER = {
				0x7b, 					// {
				0x5c, 0x72, 0x74, 0x66, 0x31, 			// \rtf1
				0x5c, 0x61, 0x6e, 0x73, 0x69, 			// \ansi
				0x5c, 0x61, 0x6e, 0x73, 0x69, 0x63, 0x70, 0x67, 0x31, 0x32, 0x35, 0x32 // \ansicpg1252
			};

        public WjfRecordFile(String dir, String tabletName) : this(dir, tabletName, DEF_BLOCK_SIZE)
        {
        }

        public WjfRecordFile(String dir, String tabletName, int blockSize)
        {
            this.dir = dir;
            this.tabletName = tabletName;
            this.blockSize = blockSize;
            count = 0;
        }

        public void open()
        {
            String fullname = dir + "\\" + tabletName + ".wjf";
            fs = new FileStream(fullname, FileMode.Open, FileAccess.Read);
            if (fs.CanRead)
            {
                // If the first byte is zero it is skipped, so blocks are counted from offset 1;
                // otherwise they start at offset 0.
                count = (0 == fs.ReadByte()) ? 1 : 0;
            }
            else
            {
                throw new Exception("cannot read file");
            }
            blockCount = 0;
        }

        public RtfCalRecord next()
        {
            byte[] buf = new byte[blockSize];
            MemoryStream st = new MemoryStream();
            bool readyForEnd = false;
            int preBlockCount = blockCount;
            while (fs.CanRead)
            {
                fs.Seek(count, SeekOrigin.Begin);
                int len = fs.Read(buf, 0, blockSize);
                count += len;
                blockCount++;
                // a short last block is padded with zeros, not with the previous block's bytes
                Array.Clear(buf, len, blockSize - len);

                if (len != blockSize && len != 0 && !fs.CanRead)
                {
                    throw new Exception("file is not in block of " + blockSize);
                }

                // At end of file, any record still being gathered is dropped and null is returned.
                if (len == 0)
                {
                    return null;
                }

                // find Header first
                if (!readyForEnd)
                {
                    if (isHeader(buf))
                    {
                        // Marks the record's first block; for example, the third block read gives
                        // start 2.
                        preBlockCount = blockCount - 1;
                        if (isEnd(buf))
                        {// fix punished for legacy error
                            return createRecord(st, buf, preBlockCount);
                        }
                        readyForEnd = true;
                    }
                    else
                    {
                        // blocks before a header belong to no record
                        continue;
                    }
                }
                else if (isEnd(buf))
                {
                    // remove the end and padding
                    return createRecord(st, buf, preBlockCount);
                }

                // The header block and middle blocks are kept whole, zeros included; only the last
                // block is trimmed.
                st.Write(buf, 0, blockSize);
            }

            return null;
        }

        /// <summary>
        /// The bytes start with the RTF prolog, so extractContent finds no 0xAA marker and keeps
        /// all of them, and the header is then set by hand. With 1024-byte blocks, a header block 0
        /// and a last block 1 holding 300 bytes of text give start 0, end 1 and length 1324.
        /// </summary>
        private RtfCalRecord createRecord(MemoryStream st,  byte[] buf,int start){
            int len = getPadLen(buf);
            st.Write(buf, 0, len);

            RtfCalRecord rec = new PrimaryCalRecord(null, new BSTClassLibrary.JDate(1970, 1, 1), st.ToArray());
            Header head = rec.getHeader();
            head.setTopicType(RtfCalRecord.CAL_TOPIC_TYPE);
            head.setType(RtfCalRecord.RTF_RECORD_TYPE);
            head.setVersion(GenericCalRecord.REC_VERSION_V2);

            head.setStart(start);
            head.setEnd(blockCount-1);
            head.setLength(st.Length);
            return rec;        
        }

        /// <summary>
        /// Cuts trailing zeros, so a last block made only of zeros adds nothing.
        /// </summary>
        private int getPadLen(byte[] buf)
        {
            int len = blockSize;
            while (len > 0 && buf[len - 1] == 0)
                len--;

            return len;
        }

        public void close()
        {
            if (fs != null)
            {
                fs.Close();
                fs = null;
            }
        }

        private bool isHeader(byte[] buf)
        {
            for (int i = 0; i < HEADER.Length; i++)
            {
                if (HEADER[i] != buf[i]) return false;
            }
            return true;
        }

        /// <summary>
        /// Needs a blockSize of at least 16. A short final block counts as an end because its
        /// cleared tail supplies the zeros.
        /// </summary>
        private bool isEnd(byte[] buf)
        {
            for (int i = 1; i <= 16; i++)
            {
                if (buf[blockSize - i] != 0)
                    return false;
            }
            return true;
        }

	}
}
