/*
 * Holds the twelve MonthNode children of one year, all built in the constructor with month numbers
 * 1 to 12, so every month exists even when it is empty. find, add and remove index the array by
 * month minus one, and add rejects a record from another year with TreeException. next and
 * previous start scanning from the date's own month when the date lies in this year, and otherwise
 * from the year's first or last month.
 */
namespace BSTClassLibrary
{
    class YearNode: AbsTreeNode
    {
        private readonly short year;
        private readonly MonthNode[] months;
        private readonly int SIZE = 12;
        
        public YearNode(short year, RootNode root): base(root)
        {
            this.year = year;
            months = new MonthNode[SIZE];

            for (byte i = 1; i <= SIZE; i++)
            {
                months[i - 1] = new MonthNode(i, this);
            }
        }

        public override JDate getValue()
        {
             return new JDate(year, 1, 1);
        }

        public override JRecord find(JDate date)
        {
            // A month outside 1 to 12 throws IndexOutOfRangeException.
            return months[date.getMonth() - 1].find(date);
        }

        public override void remove(JDate date)
        {
            months[date.getMonth() - 1].remove(date);
        }

        public override void add(JRecord jrec)
        {
            byte month = jrec.getDate().getMonth();
            short year = jrec.getDate().getYear();
            if (this.year == year)
            {
                months[month - 1].add(jrec);
            } else
            {
                throw new TreeException();
            }
        }

        public override JRecord previous(JDate date)
        {
            int start = (SIZE - 1);
            if (year == date.getYear())
            {
                // The date's own month is included because MonthNode.previous then searches only
                // the days before that date. For example, 2021-3-1 finds no earlier day in March,
                // and the scan moves on to February.
                start = date.getMonth() - 1;
            }
            for (int i = start; i >= 0; i--)
            {
                JRecord rec = months[i].previous(date);
                if (rec != null)
                {
                    return rec;
                }
            }
            return null;
        }

        public override JRecord next(JDate date)
        {
            int start = 0;
            if (year == date.getYear())
            {
                // The date's own month is included because MonthNode.next then searches only the
                // days after that date, and later months are scanned in full.
                start = date.getMonth() - 1;
            }
            for (int i = start; i < SIZE; i++)
            {
                JRecord rec = months[i].next(date);
                if (rec != null)
                {
                    return rec;
                }
            }
            return null;
        }

        public override void clear()
        {
            for (int i = 0; i < SIZE; i++)
            {
                months[i].clear();
            }
        }
    }
}
