/*
 * Defines three layered index record shapes, each a date plus an inclusive block range. The base
 * shape holds only start and end, the next adds the stored length in bytes, and the last adds an
 * id. Constructors convert an older shape into a newer one, estimating the length from the block
 * count when none was stored. ToString joins the date text and each layer's fields with colons.
 */
using System;
using journal.record;

namespace journal.index
{
    public class IndexData_0_99 : BSTClassLibrary.JRecordImpl
    {
        private int start;
        private int end;

        public IndexData_0_99(BSTClassLibrary.JDate date, int start, int end) : base(date)
        {
            this.start = start;
            this.end = end;
        }

        public int getStart()
        {
            return this.start;
        }

        public void setStart(int start)
        {
            this.start = start;
        }

        public void setEnd(int end)
        {
            this.end = end;
        }

        public int getEnd()
        {
            return this.end;
        }

        public override bool Equals(Object obj)
        {
            if (obj != null)
            {
                IndexData_0_99 o = obj as IndexData_0_99;
                if (o != null)
                {
                    // Length and id are not compared, since neither subclass overrides Equals.
                    return (base.Equals(o) && this.start == o.start && this.end == o.end);
                }
            }
            return false;
        }

        public override string ToString()
        {
            return base.ToString() + ":" + this.start + ":" + this.end;
        }
    }

    //IndexData with length in bytes.  
    public class IndexData_1_0 : IndexData_0_99
    {
        private int length;
        public IndexData_1_0(IndexData_0_99 idx099, int blockSize)//IndexData_0_99 to IndexData mapper...
            : base(idx099.getDate(), idx099.getStart(), idx099.getEnd())
        {
            // The older shape stores no byte length, so the full span is assumed: start 2, end 4
            // and block size 1024 give 3 blocks, which is 3072 bytes.
            length = (idx099.getEnd() - idx099.getStart() + 1) * blockSize;
        }

        public IndexData_1_0(BSTClassLibrary.JDate date, int start, int end, int length)
            : base(date, start, end)
        {
            this.length = length;
        }

        public int getLength()
        {
            return length;
        }

        public void setLength(int length)
        {
            this.length = length;
        }

        public override string ToString()
        {
            return base.ToString() + ":" + this.length;
        }
    }

    public class GenericIndexData : IndexData_1_0
    {
        private int id;

        public GenericIndexData(IndexData_0_99 idx099, int blockSize)
            : base(idx099, blockSize)
        {
            // TabletIndex treats an id of 0 as a primary entry rather than an attachment.
            id = 0;
        }

        public GenericIndexData(IndexData_1_0 idx10)
            : this(idx10.getDate(), idx10.getStart(), idx10.getEnd(), idx10.getLength(), 0)
        {
        }

        public GenericIndexData(BSTClassLibrary.JDate date, int start, int end, int length)
        : this(date, start, end, length, 0)
        {
        }

        public GenericIndexData(BSTClassLibrary.JDate date, int start, int end, int length, int id)
            : base(date, start, end, length)
        {
            this.id = id;
        }

        public int getId()
        {
            return id;
        }

        public override string ToString()
        {
            return base.ToString() + ":" + this.id;
        }
    }
}
