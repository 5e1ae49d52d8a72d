/*
 * Allocates blocks of the data file to dated entries and answers date lookups. Each date has one
 * primary entry, and its attachments carry nonzero ids; every entry owns an inclusive run of
 * blocks. Freed runs go to the BlockCollector and are reused only for a request of the same size.
 * Otherwise new blocks are appended after lastBlock, the highest block known to be in use. load
 * clears all state and hands this object to the index file to be refilled, and save hands it over
 * to be written out.
 */
using System;
using System.Collections.Generic;

using BSTClassLibrary;
using System.Collections;

namespace journal.index
{
    public class TabletIndex
    {
        private static int DEFAULT_BLOCK_SIZE = 1024;

        private CalendarTree bst;
        private IndexCollector indexes;
        private BlockCollector freeBlockCollector = new BlockCollector();

        private String name;

        /// <summary>
        /// -1 means no block is in use yet, so the first appended run starts at block 0.
        /// </summary>
        private int lastBlock = -1;

        private int blockSize;

        /// <summary>
        /// Entries that carry this date describe free runs rather than records; see addIndex.
        /// </summary>
        private static JDate NULL_DATE = new JDate(1900, 1, 1);
        private static IndexData NULL_INDEX = new IndexData(NULL_DATE, -1, -1, -1);

        System.Threading.Mutex indexMutex;

        private IndexFile idxfile;

        public TabletIndex(String name, IndexFile idxfile)
            : this(name, idxfile, DEFAULT_BLOCK_SIZE)
        {
        }

        /**
         * 
         * @param name
         * @param blockSize is defined in bytes
         */
        public TabletIndex(String name, IndexFile idxfile, int blockSize)
        {
            this.indexMutex = new System.Threading.Mutex(false, name);

            this.blockSize = blockSize;
            this.name = name;
            this.idxfile = idxfile;
            bst = new CalendarBST();

            indexes = new IndexCollector(bst);

        }

        public void clear()
        {
            indexes.Clear();
            freeBlockCollector.clear();
            bst.clear();
        }

        /**
         * Loads up the index file and enters them in to memory.  These information's are then used
         * to lazy load up the records
         */
        public void load()
        {
            // Clearing first keeps entries from an earlier load from mixing with the file's
            // contents.
            clear();
            idxfile.load(this);
        }

        public void save()
        {
            idxfile.save(this);
        }

        public void addIndex(JDate date, int start, int end, int length, int id)
        {
            // Id 0 selects the primary entry. Any other id is an attachment of the primary entry
            // on the same date.
            if (id == 0)
            {
                addIndex(date, start, end, length);
            }
            else
            {
                addAttachIndex(date, start, end, length, id);
            }
        }

        private void addAttachIndex(JDate date, int start, int end, int length, int id)
        {
            // An attachment whose primary date is not yet indexed is dropped, so primaries must be
            // added before their attachments.
            if (indexes.hasIndex(date))
            {
                IndexData idx = indexes.getIndex(date);
                GenericIndexData gIdx = new GenericIndexData(date, start, end, length, id);
                idx.addAttachment(gIdx);
                setLastBlock(gIdx);
            }
        }

        public void addIndex(JDate date, int start, int end, int length)
        {
            IndexData idx = new IndexData(date, start, end, length);

            // A free-run entry only feeds the free list and does not move lastBlock.
            if(NULL_DATE.Equals(date))
            {
                freeBlockCollector.addBlocks(idx.getStart(), idx.getEnd());
                return;
            }
            // Duplicate dates are ignored, and lastBlock moves only when the entry was stored.
            if(indexes.addIndex(idx))
            {
                setLastBlock(idx);
            }
        }

        public void checkIntegrity()
        {
        }

        public IndexData setIndex(JDate date, int length)
        {
            IndexData idx = null;
            // An existing entry is resized in place. A new date gets a fresh allocation sized from
            // the length.
            if (indexes.hasIndex(date))
            {
                idx = indexes.getIndex(date);

                updateIndexLength(idx, length);
            }
            else
            {
                int nBlocks = getBlocks(length);

                Dist d = allocateBlocks(nBlocks);

                idx = new IndexData(date, d.start, d.end, length);
                indexes.addIndex(idx);
            }
            return idx;
        }

        private void updateIndexLength(GenericIndexData idx, int length)
        {
            int nBlocks = getBlocks(length);//get block for the updated length
            int nCurrentBlocks = idx.getEnd() - idx.getStart() + 1;

            // Blocks are reallocated only when the block count changes; for example, a 2-block
            // entry growing to 3000 bytes at 1024 bytes per block needs 3. The old run is freed
            // before allocating, but since the sizes differ, the exact-match free list cannot hand
            // the same run back.
            if (nCurrentBlocks != nBlocks)
            {
                freeBlockCollector.addBlocks(idx.getStart(), idx.getEnd());
                Dist d = allocateBlocks(nBlocks);

                idx.setLength(length);
                idx.setStart(d.start);
                idx.setEnd(d.end);
            }
            else
            {
                idx.setLength(length);
            }
        }

        private int getBlocks(int length)
        {
            // Rounds up: 2500 bytes with 1024-byte blocks gives 2, and since 2048 < 2500 it
            // becomes 3. A length of 0 gives 0 blocks.
            int n = length / blockSize;
            if (n * blockSize < length)
            {
                ++n;
            }
            return n;
        }
        public bool hasIndex(JDate date)
        {
            JRecord rec = bst.find(date);
            return !(rec == null);
        }

        public IndexData getIndex(JDate date)
        {
            return indexes.getIndex(date);
        }

        public JDate getNext(JDate date)
        {
            // Null at either end of the tree, when no later or earlier dated record exists.
            JRecord rec = bst.next(date);
            if (rec == null)
            {
                return null;
            }
            return rec.getDate();
        }

        public JDate getPrevious(JDate date)
        {
            JRecord rec = bst.previous(date);
            if (rec == null)
            {
                return null;
            }
            return rec.getDate();
        }


        public void removeIndex(JDate date)
        {
            IndexData idx = getIndex(date);

            // Frees the primary run and every attachment run after the entry has left the
            // collector.
            if (idx != null)
            {
                indexes.removeIndex(date);
                freeBlockCollector.addBlocks(idx.getStart(), idx.getEnd());
                foreach (GenericIndexData gIdx in idx.getAttachments())
                {
                    freeBlockCollector.addBlocks(gIdx.getStart(), gIdx.getEnd());
                }
            }
        }

        private void setLastBlock(GenericIndexData idx)
        {
            if(idx.getEnd()>lastBlock)
            {
                lastBlock = idx.getEnd();
            }
        }

        private Dist allocateBlocks(int n)
        {
            Dist d = freeBlockCollector.getBlocks(n);

            if (d == null)
            {
                // Appends after the highest used block: with lastBlock 9 and n 3 the run is
                // 10..12, and lastBlock becomes 12. For n 0 the run is 10..9, with size 0, and
                // lastBlock stays 9.
                d = new Dist(lastBlock + 1, lastBlock + n);
                lastBlock += n;
            }
            return d;
        }

        public SortedDictionary<JDate, IndexData> getUsedBlocks()
        {
            // Returns the collector's own dictionary, not a copy, so changes made through it reach
            // the index.
            return this.indexes.getAllIndex();
        }

        public void setAttachmentIndex(JDate date, int length, int id)
        {
            GenericIndexData gIdx = null;
            if (indexes.hasIndex(date))
            {
                IndexData idx = indexes.getIndex(date);

                // An existing attachment is resized like a primary entry; otherwise a new run is
                // allocated. Nothing happens when the date has no primary entry.
                gIdx = idx.getAttachment(id);

                if (gIdx != null)
                {
                    updateIndexLength(gIdx, length);
                    return;
                }

                //Else create a new one...
                int nBlocks = getBlocks(length);

                Dist d = allocateBlocks(nBlocks);

                gIdx = new GenericIndexData(date, d.start, d.end, length, id);
                idx.addAttachment(gIdx);
            }
        }

        public GenericIndexData getAttachmentIndex(JDate date, int id)
        {
            GenericIndexData gIdx = null;
            if (indexes.hasIndex(date))
            {
                IndexData idx = indexes.getIndex(date);
                gIdx = idx.getAttachment(id);
            }
            return gIdx;
        }

        public void resetAttachmentIndex(JDate date, int id)
        {
            if (indexes.hasIndex(date))
            {
                IndexData idx = indexes.getIndex(date);
                // The attachment's run returns to the free list for reuse.
                Dist d = idx.removeAttachment(id);
                freeBlockCollector.addBlocks(d.start, d.end);
            }
        }

        public ArrayList getFreeBlocks()
        {
            // The list is ordered by run length, as built by BlockCollector.getBlockList.
            return freeBlockCollector.getBlockList();
        }
    }
}
