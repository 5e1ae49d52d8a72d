/*
 * A day's main RTF record that also tracks attachment records by id. The id list is filled from
 * index data by setAttachments or grows through createAttachment. The attachment records
 * themselves are fetched from the tablet on first request and cached. lastId holds the highest id
 * seen, so each new attachment gets the next number.
 */
using System.Collections.Generic;

using journal.security;
using BSTClassLibrary;

namespace journal.record
{
    public class PrimaryCalRecord : RtfCalRecord
    {

        /// <summary>
        /// Ids of every attachment known to this record, whether loaded or not.
        /// </summary>
        private IList<int> attachments;
        /// <summary>
        /// Attachment records already loaded or created; this cache is searched before the tablet
        /// is asked.
        /// </summary>
        private IList<GenericCalRecord> records;
        private journal.tablet.CalTablet tablet;
        private int lastId;

        public PrimaryCalRecord(journal.tablet.CalTablet tablet, JDate date) : this(tablet, date, new byte[0], true)
        {

        }

        public PrimaryCalRecord(journal.tablet.CalTablet tablet, JDate date, byte[] bytes)
            : this(tablet, date, bytes, true)
        {
        }

        public PrimaryCalRecord(journal.tablet.CalTablet tablet, JDate date, byte[] bytes, bool justCreated)
            : base(date, bytes, 0, justCreated)
        {
            this.attachments = new List<int>();
            this.records = new List<GenericCalRecord>();
            this.lastId = 0;
            this.tablet = tablet;
        }

        public bool isRecordEmpty()
        {
            // A record with empty text but at least one attachment does not count as empty.
            return this.isEmpty() && this.attachments.Count == 0;
        }

        public IList<int> getAttachmentList()
        {
            return attachments;
        }

        public GenericCalRecord getAttachment(int id)
        {

            foreach (GenericCalRecord rec in this.records)
            {
                if (id == rec.getId())
                {
                    return rec;
                }
            }

            // Falls back to the tablet for ids not in the cache. A null from the tablet is
            // returned but not cached.
            return loadAttachmentRecord(id);
        }

        private GenericCalRecord loadAttachmentRecord(int id)
        {
            GenericCalRecord rec = this.tablet.loadAttachment(getHeader().getDate(), id);
            if (rec != null)
            {
                this.records.Add(rec);
            }
            return rec;
        }


        /// <summary>
        /// Ids come from incrementing lastId; for example, after setAttachments with ids 2 and 5,
        /// the next attachment gets 6.
        /// </summary>
        public GenericCalRecord createAttachment()
        {
            lastId++;
            RtfCalRecord rec = new RtfCalRecord(this.getHeader().getDate(), new byte[0], lastId);
            this.records.Add(rec);
            this.attachments.Add(lastId);
            return rec;
        }

        internal void setAttachments(IList<journal.index.GenericIndexData> iList)
        {
            foreach (journal.index.GenericIndexData data in iList)
            {
                this.attachments.Add(data.getId());
                if (this.lastId < data.getId())
                {
                    this.lastId = data.getId();
                }
            }

        }

        internal IList<GenericCalRecord> getLoadedAttachmentRecords()
        {
            return this.records;
        }
    }
}
