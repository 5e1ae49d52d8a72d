/*
 * Stores at most one record per day of a single month in a 31-slot array indexed by day minus one,
 * and takes its year from the parent YearNode. Adding a record for a day that is already filled
 * overwrites the earlier record. next and previous scan the slots one by one: they start just past
 * the given date when it falls in this month and scan the whole month otherwise.
 */
namespace BSTClassLibrary
{
    class MonthNode: AbsTreeNode
    {
        private JRecord[] days;
        private readonly byte month;
        private readonly int SIZE = 31;

        public MonthNode(byte month, YearNode year): base(year)
        {
            this.month = month;
            days = new JRecord[SIZE];
        }

        public override JDate getValue()
        {
            return new JDate(getParent().getValue().getYear(), month, 1);
        }

        public override JRecord find(JDate date)
        {
            // Day 1 maps to slot 0. A day outside 1 to 31 throws IndexOutOfRangeException instead
            // of returning null.
            return days[date.getDays() - 1];
        }

        public override void add(JRecord jrec)
        {
            byte month = jrec.getDate().getMonth();
            if (month == this.month)
            {
                byte day = jrec.getDate().getDays();
                days[day - 1] = jrec;
            } else
            {
                throw new TreeException();
            }
        }

        public override void remove(JDate date)
        {
            if (find(date) != null)
            {
                days[date.getDays() - 1] = null;
            }
        }

        public override JRecord previous(JDate date)
        {
            int start = (SIZE - 1);
            if (getParent().getValue().getYear() == date.getYear() && month == date.getMonth())
            {
                // Starts one slot before the date's own day, so the date itself is excluded. For
                // day 1 this gives -1, the loop does not run, and the method returns null.
                start = date.getDays() - 2;
            }

            for(int i = start; i >= 0; i--)
            {
                if (days[i] != null)
                {
                    return days[i];
                }
            }
            return null;
        }

        public override JRecord next(JDate date)
        {
            int start = 0;
            if (getParent().getValue().getYear() == date.getYear() && month == date.getMonth())
            {
                // The slot index equal to the day number holds the following day, so for day 31
                // the loop is skipped entirely.
                start = date.getDays();
            }
            for (int i = start; i < SIZE; i++)
            {
                if (days[i] != null)
                {
                    return days[i];
                }
            }
            return null;
        }

        public override void clear()
        {
            for (int i = 0; i < SIZE; i++)
            {
                days[i] = null;
            }
        }
    }
}
