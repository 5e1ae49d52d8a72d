/*
 * Abstract base for calendar records, pairing a Header with content that each subclass supplies
 * and tracking whether the record is new or changed. Subclasses strip an incoming header with
 * extractContent and supply their bytes through getContentBytes. getRecordBytes puts the header
 * back in front only for versions above V1. resetState stores an MD5 hash of the current content
 * and clears both flags, which gives subclasses a baseline to compare against.
 */
using System;
using BSTClassLibrary;

namespace journal.record
{
    /* Generic Cal Record */
    public abstract class GenericCalRecord
    {
        public const int DEFAULT_BLOCK_SIZE = 1024;

        public const short REC_VERSION_V0 = 0;

        public const short REC_VERSION_V1 = 1;

        public const short REC_VERSION_V2 = 2;

        private Header header;
        private int id;

        protected bool modified;
        protected bool created;
        protected byte[] hash;

        public abstract int getLength();

        public abstract bool isEmpty();

        public abstract object getContent();

        public abstract void setContent(object obj);

        protected abstract byte[] getContentBytes();

        public GenericCalRecord(JDate date, short topicType, short type, short version, int id)
            : this(date, topicType, type, version, id, true)
        {

        }

        /// <summary>
        /// justCreated sets the created flag, while modified always starts false.
        /// </summary>
        public GenericCalRecord(JDate date, short topicType, short type, short version, int id, bool justCreated)
        {
            header = new Header(date, topicType, type, version);
            this.id = id;
            modified = false;
            created = justCreated;
        }

        /* return the id of the record*/
        public int getId(){
            return id;
        }


        public Header getHeader()
        {
            return header;
        }


        public bool isModified()
        {
            return modified;
        }

        public bool isCreated()
        {
            return created;
        }

        /// <summary>
        /// The stored hash becomes the baseline that later content is compared to, so after this
        /// call the current content counts as unchanged.
        /// </summary>
        public void resetState()
        {
            hash = journal.security.SecurityUtil.hash(getContentBytes());
            modified = false;
            created = false;
        }

        /// <summary>
        /// If recBytes begin with a valid 40-byte header, that header replaces the constructor's
        /// one and only the bytes after it are returned; for example, 100 bytes give 60 content
        /// bytes. Otherwise the input comes back unchanged and the current header is kept.
        /// </summary>
        protected byte[] extractContent(byte[] recBytes)
        {

            Header tmpHeader = Header.getHeader(recBytes);
            if (tmpHeader != null)
            {
                // record not empty
                header = tmpHeader;

                // remove header bytes
                byte[] ret = new byte[recBytes.Length - Header.SIZE];
                if (ret.Length > 0)
                {
                    Array.Copy(recBytes, Header.SIZE, ret, 0, recBytes.Length - Header.SIZE);
                }
                return ret;
            }

            // compatible with the previous
            return recBytes;
        }

        public byte[] getRecordBytes()
        {
            byte[] content = getContentBytes();
            byte[] ret;

            // V0 and V1 records are written as bare content. V2 and later get the 40-byte header
            // in front, so 200 content bytes become 240.
            if (header != null && header.getVersion() > GenericCalRecord.REC_VERSION_V1)
            {
                int retlen = Header.SIZE + content.Length;
                ret = new byte[retlen];
                Array.Copy(header.getBytes(), 0, ret, 0, Header.SIZE);
                Array.Copy(content, 0, ret, Header.SIZE, content.Length);
            }
            else
            {
                ret = content;
            }

            return ret;
        }


        private static byte[] ZERO_HASH = journal.security.SecurityUtil.hash(new byte[0]);
    }
}
