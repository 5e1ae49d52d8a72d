/*
 * Calendar tablet whose records are rich text stored in a path/name.wjf data file. A file
 * RecordDriver with one filter reads and writes it, encrypting when the property asks for it.
 * Reads, resets and saves take the instance mutex. save first brings every cached record's index
 * up to date and writes the index file. It then writes each created or modified record and
 * attachment at the block its index entry gives. Phrase search loads record content into a hidden
 * RichTextBox and uses its Find.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using BSTClassLibrary;

using journal.index;
using journal.record;
using journal.tablet.extra;
using journal.record.data;
using System.Windows.Forms;

namespace journal.tablet
{
    public class RtfCalTablet : CalTablet
    {
        public const String DOC_TYPE = "wjf";
        private RecordDriver loader;
        private System.Threading.Mutex mutex = new System.Threading.Mutex();

        private RichTextBox box = new RichTextBox();

        public RtfCalTablet(TabletProperty prop, TabletIndex tabletIndex)
            : base(prop, tabletIndex)
        {
            String fileName = prop.getPath() + "/" + prop.getName() + ".wjf";

            DataFilter filter;
            if (prop.isEncryptionEnabled())
            {
                byte[] b = prop.getKey();
                filter = new SecureDataFilter(ref b);
            }
            else
            {
                filter = new NoopDataFilter();
            }
            this.loader = RecordDriver.createInstance(fileName, new DataFilter[] { filter });
        }

        public override String getDocType()
        {
            return DOC_TYPE;
        }

        protected override PrimaryCalRecord createRecord(JDate date)
        {
            return new PrimaryCalRecord(this, date);
        }

        protected override PrimaryCalRecord loadRecord(IndexData idx)
        {
            byte[] b = loadRecordBytes(idx);
            PrimaryCalRecord record = new PrimaryCalRecord(this, idx.getDate(), b, false);
            // Attachment entries are copied from the index; their bytes are read later through
            // loadAttachment.
            record.setAttachments(idx.getAttachments());
            return record;
        }

        private byte[] loadRecordBytes(GenericIndexData idx)
        {
            // Serialises reads with save, which holds the same mutex.
            mutex.WaitOne();

            byte[] data = null;
            try
            {
                data = loader.load(idx);
            }
            finally
            {
                mutex.ReleaseMutex();
            }
            return data;
        }

        public override void resetRecord(JDate date)
        {
            mutex.WaitOne();

            if (recordTable.Contains(date))
            {
                PrimaryCalRecord record = (PrimaryCalRecord)recordTable[date];
                // A record with attachments is kept, and so is its index entry.
                if (record.getAttachmentList().Count == 0)
                {
                    recordTable.Remove(date);
                    // Removing the index frees the record's blocks at once rather than at save.
                    if (indexMgr.hasIndex(date))
                    {
                        indexMgr.removeIndex(date);
                    }
                }
            }

            mutex.ReleaseMutex();
        }

        public override void setRecord(JDate date, byte[] bytes)
        {
            PrimaryCalRecord record = null;
            // A cached record takes the new bytes even when they are empty. An uncached date with
            // no bytes creates nothing.
            if (recordTable.Contains(date))
            {
                record = (PrimaryCalRecord)recordTable[date];
                record.setContent(bytes);
            }
            else if (bytes.Length > 0)
            {
                record = new PrimaryCalRecord(this, date, bytes);
                recordTable.Add(date, record);
            }

            if (record != null)
            {
                // Allocates or resizes blocks immediately, before any save writes data.
                indexMgr.setIndex(date, record.getLength());
            }
        }

        public override bool contains(JDate date, String phrase)
        {
            return contains(date, 0, phrase);
        }

        public override bool contains(JDate date, int id, String phrase)
        {
            byte[] bytes = new byte[0];
            PrimaryCalRecord primary = getRecord(date);

            if (primary != null && !primary.isRecordEmpty())
            {
                // Id 0 searches the primary text, and any other id searches the attachment with
                // that id. An empty primary is never searched, and neither are its attachments.
                if (id == 0)
                {
                    bytes = (byte[])primary.getContent();
                }
                else
                {
                    GenericCalRecord g = primary.getAttachment(id);
                    bytes = (byte[])g.getContent();
                }
            }

            if (bytes.Length > 0)
            {
                try
                {
                    System.IO.MemoryStream s = new System.IO.MemoryStream(bytes);
                    box.Clear();
                    // The bytes are read as RTF. An IOException while loading counts as not found.
                    box.LoadFile(s, RichTextBoxStreamType.RichText);
                    s.Close();
                    s.Dispose();
                   
                    // Find returns -1 when the phrase is absent.
                    if(box.Find(phrase)!=-1)
                    {
                        return true;
                    }
                }
                catch(System.IO.IOException)
                {
                }
            }

            return false;
        }

        public override void save()
        {
            mutex.WaitOne();

            try
            {
                // set the index...
                foreach (PrimaryCalRecord record in recordTable.Values)
                {
                    updateRecordIndex(record);
                }

                // Index entries are written before any data, so the block starts read below come
                // from the saved index.
                indexMgr.save();

                // Empty records are collected and removed after the loop, since removing from the
                // Hashtable while enumerating its Values would break the enumeration.
                ArrayList removeList = new ArrayList();

                foreach (PrimaryCalRecord record in recordTable.Values)
                {
                    if (record.isRecordEmpty())
                    {
                        removeList.Add(record);
                        continue;
                    }

                    Header header = record.getHeader();

                    // Non-empty records got an entry in updateRecordIndex above, so this check
                    // finds one for them.
                    if (indexMgr.hasIndex(header.getDate()))
                    {
                        IndexData idx = indexMgr.getIndex(header.getDate());

                        header.setVersion(GenericCalRecord.REC_VERSION_V2);
                        header.setStart(idx.getStart());
                        header.setEnd(idx.getEnd());
                        header.setLength(record.getLength());

                        // Unchanged records are not rewritten, and RecordDriver.save resets the
                        // state after writing.
                        if (record.isModified() || record.isCreated())
                        {
                            loader.save(record);
                        }

                        // save the loaded attachments, rest are old/already saved attachments...
                        IList<GenericCalRecord> attachmentList = record.getLoadedAttachmentRecords();
                        foreach (GenericCalRecord r in attachmentList)
                        {
                            if (!r.isEmpty())
                            {
                                if (r.isModified() || r.isCreated())
                                {
                                    // Each changed, non-empty attachment gets its header filled
                                    // from its own index entry, which updateRecordIndex created.
                                    GenericIndexData gIdx = indexMgr.getAttachmentIndex(header.getDate(), r.getId());
                                    header = r.getHeader();
                                    header.setVersion(GenericCalRecord.REC_VERSION_V2);
                                    header.setStart(gIdx.getStart());
                                    header.setEnd(gIdx.getEnd());
                                    header.setLength(r.getLength());

                                    loader.save(r);
                                    continue;
                                }
                            }
                        }
                    }
                }

                foreach (PrimaryCalRecord rec in removeList)
                {
                    // These records leave the cache here; updateRecordIndex already removed their
                    // index entries.
                    recordTable.Remove(rec.getHeader().getDate());
                }
            }
            finally
            {
                mutex.ReleaseMutex();
            }
        }

        protected override GenericCalRecord loadAttachment(GenericIndexData gIdx)
        {
            byte[] bytes = loadRecordBytes(gIdx);
            // The attachment id comes from the index entry, so the record keeps the id it was
            // stored under.
            return new RtfCalRecord(gIdx.getDate(), bytes, gIdx.getId(), false);
        }
    }
}
