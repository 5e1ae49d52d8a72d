/*
 * Holds one index entry per date in two places: a date-sorted dictionary for listing and the
 * CalendarTree passed in for lookups. Add, remove and clear keep the two in step. The tree is
 * shared with the owner, so the owner's tree sees every entry added here.
 */
using System;
using System.Collections.Generic;

using BSTClassLibrary;

namespace journal.index
{
    public class IndexCollector
    {
        private CalendarTree bst;

        private SortedDictionary<JDate, IndexData> indexes = new SortedDictionary<JDate, IndexData>(new JDateComparer());

        public IndexCollector(CalendarTree bst)
        {
            this.bst = bst;
        }

        public Boolean addIndex(IndexData index)
        {
            JDate d = index.getDate();
            // Duplicates are refused by looking in the tree, not in the dictionary. A false result
            // tells the caller that nothing was stored.
            if (bst.find(d) == null)
            {
                indexes.Add(d, index);
                bst.add(index);
                return true;
            }
            return false;
        }

        public void removeIndex(JDate date)
        {
            if (hasIndex(date))
            {
                indexes.Remove(date);
                bst.remove(date);
            }
        }

        public void updateIndex(IndexData index)
        {
            JDate d = index.getDate();
            // Replaces an entry by removing it first, since addIndex refuses a date that is still
            // present.
            removeIndex(d);
            addIndex(index);
        }

        internal IndexData getIndex(JDate date)
        {
            return (IndexData)bst.find(date);
        }

        internal bool hasIndex(JDate date)
        {
            return !(bst.find(date) == null);
        }

        internal void Clear()
        {
            indexes.Clear();
            bst.clear();
        }

        internal SortedDictionary<JDate, IndexData> getAllIndex()
        {
           return indexes;
        }
    }
}
