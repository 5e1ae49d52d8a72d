/*
 * Turns index entries into byte offsets and runs data through the filter chain between records and
 * storage. load reads an entry's stored length and filters it in array order. save filters a
 * record's bytes in the same array order, writes them at the header's block and then resets the
 * record's state. createInstance always returns the file-backed driver.
 */
using System;

using journal.tablet;
using journal.record.data;

namespace journal.record.data
{
    public abstract class RecordDriver
    {
        private DataFilter[] filters;
        private const int BLOCK_SIZE = 1024;

        public static RecordDriver createInstance(String filename, DataFilter[] filters)
        {
            return new FileRecordDriver(filename, filters);
        }

        protected RecordDriver(DataFilter[] filters)
        {
            this.filters = filters;
        }

        public byte[] load(journal.index.GenericIndexData index)
        {
            // The offset is the start block times 1024 plus one, so block 3 begins at byte 3073.
            byte[] data = loadData(index.getStart() * BLOCK_SIZE + 1, index.getLength());

            for (int i = 0; i < filters.Length; i++)
            {
                data = filters[i].input(ref data);
            }
            return data;
        }

        public void save(GenericCalRecord record)
        {
            byte[] b = record.getRecordBytes();

            for (int i = 0; i < filters.Length; i++)
            {
                b = filters[i].output(ref b);
            }

            //the length of data in bytes needs to be the number of converted bytes to be written on file.

            Header header = record.getHeader();
            saveData(header.getStart() * BLOCK_SIZE + 1, b.Length, b);
            // Runs only after the write has returned, so a failed write leaves the record's state
            // as it was.
            record.resetState();
        }

        protected abstract byte[] loadData(long start, int size);
        protected abstract void saveData(long start, int size, byte[] bytes);
    }
}
