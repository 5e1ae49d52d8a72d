/*
 * Adds a list of attachment entries, kept in id order, to a generic index entry. Attachments are
 * added from existing entries or built from a Dist range on this entry's date. Removing one
 * returns its start and end as a new Dist.
 */
using System.Collections;
using System.Collections.Generic;
using BSTClassLibrary;

/**
 * This data structure occupies 22 bytes, and IndexData_0_99 and IndexData_1_0_RC1 occupy 12 bytes
 * before data loss in several years, IndexData_0_99 and IndexData_1_0_RC1 would be abandon. 
 * from 2007-8-11\
 */
namespace journal.index
{
    public class IndexData : GenericIndexData
    {

        /// <summary>
        /// Keyed by attachment id. SortedList.Add throws on a duplicate key, so addAttachment and
        /// createAttachment both fail when the id is already present.
        /// </summary>
        private SortedList<int, GenericIndexData> attachments = new SortedList<int, GenericIndexData>();

        public IndexData(IndexData_0_99 idx099, int blockSize)
            : base(idx099, blockSize)
        {
        }

        public IndexData(IndexData_1_0 idx10)
            : base(idx10)
        {
        }

        public IndexData(JDate date, int start, int end, int length)
            : base(date, start, end, length, 0)
        {
        }

        public IList<GenericIndexData> getAttachments()
        {
            // The values come back sorted by id. For example, ids added as 3, 1, 2 are returned as
            // 1, 2, 3.
            return this.attachments.Values;
        }

        public GenericIndexData getAttachment(int id)
        {
            if (this.attachments.ContainsKey(id))
            {
                return this.attachments[id];
            }

            return null;
        }

        public void addAttachment(GenericIndexData idx)
        {
            this.attachments.Add(idx.getId(), idx);
        }

        public GenericIndexData createAttachment(Dist dist, int id)
        {
            // The date comes from this entry and the length is passed as -1.
            GenericIndexData idx = new GenericIndexData(getDate(), dist.start, dist.end, -1, id);
            this.attachments.Add(id, idx);
            return idx;
        }

        public Dist removeAttachment(int id)
        {
            Dist dist = null;
            if (attachments.ContainsKey(id))
            {
                GenericIndexData idx = this.attachments[id];
                dist = new Dist(idx.getStart(), idx.getEnd());
                this.attachments.Remove(id);
            }
            return dist;
        }
    }

}
