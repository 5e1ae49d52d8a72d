/*
 * Stores RTF content as raw bytes under the V2 record version. The constructor strips any leading
 * header and then hashes the content, so setContent can report whether new bytes differ from that
 * baseline.
 */
using BSTClassLibrary;

using journal.security;

namespace journal.record
{
    public class RtfCalRecord : GenericCalRecord
    {
        /* the type of record */
        public const short CAL_TOPIC_TYPE = 2;

        /* record type */
        public const short RTF_RECORD_TYPE = 2;

        private byte[] bytes;

        public RtfCalRecord(JDate date, byte[] bytes, int id) : this(date, bytes, id, true)
        {

        }

        public RtfCalRecord(JDate date, byte[] bytes, int id, bool justCreated)
            : base(date, RtfCalRecord.CAL_TOPIC_TYPE, RtfCalRecord.RTF_RECORD_TYPE, GenericCalRecord.REC_VERSION_V2, id, justCreated)
        {
            this.bytes = this.extractContent(bytes);
            // This hash is the baseline until resetState replaces it.
            hash = SecurityUtil.hash(this.bytes);
        }


        public override object getContent()
        {
            return this.bytes;
        }

        protected override byte[] getContentBytes()
        {
            return bytes;
        }


        public override int getLength()
        {
            // The header size is counted even for empty content, so an empty record still reports
            // 40.
            return bytes.Length + getHeader().size();
        }

        public override bool isEmpty()
        {
            return bytes.Length == 0;
        }

        public override void setContent(object obj)
        {
            byte[] newBytes = obj as byte[];
            
            this.bytes = newBytes;
            this.checkHash();
        }

        /// <summary>
        /// Compares MD5 digests byte by byte. modified becomes true at the first differing byte,
        /// and false again if the content returns to the hashed state.
        /// </summary>
        private void checkHash(){
            byte[] bhash = journal.security.SecurityUtil.hash(this.bytes);
            bool changed = false;
            for (int i = 0; i < bhash.Length; i++)
            {
                if (bhash[i] != this.hash[i])
                {
                    changed = true;
                    break;
                }
            }

            this.modified = changed;
        }

    }
}
