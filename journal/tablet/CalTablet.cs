/*
 * Base for tablets that store one record per calendar day in blocks of a data file. Records are
 * cached lazily in recordTable by date. A date missing from the cache is read through the index
 * manager and the subclass's loadRecord, or created empty when it is not indexed. Subclasses
 * supply record creation, reading, attachment loading, writing and phrase search. They call
 * updateRecordIndex before saving, so every cached record has an index entry that matches its
 * length.
 */
using System;
using System.Collections.Generic;
using journal.index;
using journal.record;

using BSTClassLibrary;
using System.Collections;

using System.Threading;

namespace journal.tablet
{
    public abstract class CalTablet:JournalTablet
    {
        public const String TABLET_TYPE = "CalendarTopic";
        public const String TABLET_TYPE_DESC = "Calendar Tablet";

        public const String TYPE = "CalendarTopic";
        public const String DESC = "Calendar";

        //index logic.  
        public const String INDEX_V_1_0 = "V1.0";
        public const String INDEX_V_2_0 = "V2.0";
        public const String INDEX_V_0_99 = "V0.99";

        public const int BLOCK_SIZE = 1024;

        protected TabletIndex indexMgr;

        //Lazy load date/calRec
        protected Hashtable recordTable = new Hashtable();

        protected CalTablet(TabletProperty prop, TabletIndex topicIndex)
            : base(prop)
        {
            this.indexMgr = topicIndex;
        }

        protected Mutex fileMutext = new Mutex();

        public override String getTopicType()
        {
            return TABLET_TYPE;
        }

        protected void updateRecordIndex(PrimaryCalRecord record)
        {
            JDate d = record.getHeader().getDate();
            // An empty record gives up its index entry, which frees its primary and attachment
            // blocks.
            if (record.isRecordEmpty())
            {
                if (indexMgr.hasIndex(d))
                {
                    indexMgr.removeIndex(d);
                }
            }
            else
            {
                //set the primary index
                int length = record.getLength();
                // Sets or resizes the primary block run to the record's current length.
                indexMgr.setIndex(record.getHeader().getDate(), length);

                //set the attachment index
                IList<GenericCalRecord> rList = record.getLoadedAttachmentRecords();
                // Only attachments already loaded into the record are visited; the others keep
                // their stored index untouched.
                foreach(GenericCalRecord r in rList)
                {
                    if(!r.isEmpty())
                    {
                        indexMgr.setAttachmentIndex(d, r.getLength(), r.getId());
                    }
                    else
                    {
                        // An emptied attachment frees its run only when it was indexed.
                        GenericIndexData gIdx = indexMgr.getAttachmentIndex(d, r.getId());
                        if(gIdx!=null)
                        {
                            indexMgr.resetAttachmentIndex(d, r.getId());
                        }
                    }
                }
            }
        }

        protected PrimaryCalRecord checkQueue(SortedList queue, int fileBlocks)
        {
            if (queue.Count > 0)
            {
                // The queue is keyed by block counts, and only the first, smallest key is checked.
                // With keys 2 and 5, fileBlocks 2 returns and removes the first record, while
                // fileBlocks 3 returns null and leaves the queue unchanged.
                int n = (int)queue.GetKey(0);
                if (n == fileBlocks)
                {
                    PrimaryCalRecord record = (PrimaryCalRecord)queue.GetByIndex(0);
                    queue.RemoveAt(0);
                    return record;
                }
            }
            return null;
        }

        public override void load()
        {
            indexMgr.load();
        }

        private String getIndexPath()
        {
            // Builds path/name.idx from the tablet's property.
            return getProperty().getPath() + "/" + getProperty().getName() + ".idx";
        }

        protected abstract PrimaryCalRecord createRecord(JDate date);

        public JDate getNextDate(JDate date)
        {
            return indexMgr.getNext(date);
        }

        public JDate getPreviousDate(JDate date)
        {
            return indexMgr.getPrevious(date);
        }

        public PrimaryCalRecord getRecord(JDate date)
        {
            // A cached record wins over the file, even when it holds unsaved edits.
            if (recordTable.ContainsKey(date))
            {
                return (PrimaryCalRecord)recordTable[date];
            }

            return loadRecord(date);
        }

        protected PrimaryCalRecord loadRecord(JDate date)
        {
            PrimaryCalRecord rec = null;
            if (indexMgr.hasIndex(date))
            {
                IndexData idx = indexMgr.getIndex(date);
                try
                {
                    // The fresh record returned when this read fails is not placed in the cache.
                    rec = loadRecord(idx);
                }
                catch (Exception)
                {
                    // the stored record keeps its index, and a later call reads it again
                    return createRecord(date);
                }
            }

            if (rec == null)
            {
                rec = createRecord(date);
            }
            // Callers reach this through getRecord, which checks the cache first; Hashtable.Add
            // throws if the date is already cached.
            recordTable.Add(date, rec);
            return rec;
        }

        protected abstract PrimaryCalRecord loadRecord(IndexData idx);
        protected abstract GenericCalRecord loadAttachment(GenericIndexData gIdx);

        public GenericCalRecord loadAttachment(JDate date, int id)
        {
            if (indexMgr.hasIndex(date))
            {
                IndexData idx = indexMgr.getIndex(date);
                // A missing primary entry or a missing attachment gives null, as does a failed
                // read.
                GenericIndexData gIdx = idx.getAttachment(id);
                if (gIdx != null)
                {
                    try
                    {
                        return loadAttachment(gIdx);
                    }
                    catch (Exception)
                    {
                        // the stored page keeps its index, and a later call reads it again
                        return null;
                    }
                }
            }
            return null;
        }

        public abstract void setRecord(JDate date, byte[] bytes);
        public abstract void resetRecord(JDate date);

        public ArrayList getDateListByMonth(DateTime selectedDate)
        {
            ArrayList dates = new ArrayList();

            // Moves back to the first day of the month, so day 17 becomes day 1 after adding -16
            // days. d2 then adds the month's length minus one to reach the last day.
            DateTime d1 = selectedDate.AddDays(-selectedDate.Day + 1);
            DateTime d2 = d1.AddDays(DateTime.DaysInMonth(d1.Year, d1.Month) - 1);

            for (DateTime d = d1; DateTime.Compare(d2, d) >= 0; d = d.AddDays(1))
            {
                bool ignore = false;
                JDate jDate = new JDate((short)d.Year, (byte)d.Month, (byte)d.Day);
                bool isLoaded = recordTable.ContainsKey(jDate);

                // A cached record decides by its current content, so a day that was emptied but
                // not yet saved is left out even while it is still indexed.
                if (isLoaded)
                {
                    PrimaryCalRecord rec = (PrimaryCalRecord)recordTable[jDate];
                    if (!rec.isRecordEmpty())
                    {
                        dates.Add(jDate);
                    }
                    else
                    {
                        ignore = true;
                    }
                }

                // Days that are not cached fall back to the index.
                if (!ignore && !isLoaded && indexMgr.hasIndex(jDate))
                {
                    dates.Add(jDate);
                }
            }

            return dates;
        }

        public override void close()
        {
            // Unsaved edits in the cache are discarded.
            recordTable.Clear();
            indexMgr.clear();
        }

        public abstract bool contains(JDate date, String phrase);
        public abstract bool contains(JDate date, int id, String phrase);

    }
}
