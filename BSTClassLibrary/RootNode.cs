/*
 * Top of the three-level tree: a SortedList keyed by year holds one YearNode per year. A YearNode
 * is created on the first add for its year and is dropped only by clear, never by remove. Each
 * operation takes the year from the date and delegates to that YearNode. next and previous walk
 * the years in ascending or descending key order and stop at the first non-null record a YearNode
 * returns, so the search crosses year boundaries.
 */
using System.Collections.Generic;

namespace BSTClassLibrary
{
    class RootNode: AbsTreeNode
    {
        private SortedList<short, YearNode> years;
        public RootNode() : base (null){
            years = new SortedList<short, YearNode>();
        }

        public override JDate getValue()
        {
            return new JDate(1900, 1, 1);
        }

        public override JRecord find(JDate date)
        {
            if (years.ContainsKey(date.getYear()))
            {
                YearNode yearNode = years[date.getYear()];
                return yearNode.find(date);
            }
            return null;
        }

        public override void remove(JDate date)
        {
            if (years.ContainsKey(date.getYear()))
            {
                YearNode yearNode = years[date.getYear()];
                yearNode.remove(date);
            }
        }

        public override void add(JRecord jrec)
        {
            short year = jrec.getDate().getYear();
            YearNode yearNode = null;
            if (!years.ContainsKey(year))
            {
                yearNode = new YearNode(year, this);
                years.Add(year, yearNode);
            } else
            {
                yearNode = years[year];
            }
            yearNode.add(jrec);
        }

        public override JRecord previous(JDate date)
        {
            int year = date.getYear();
            // Values is in ascending key order, so walking down from the last index visits later
            // years first. Years after the date's year are skipped.
            for (short i = (short)(years.Count - 1); i >= 0; i--)
            {
                YearNode yearNode = years.Values[i];
                if (yearNode.getValue().getYear() <= year)
                {
                    JRecord rec = yearNode.previous(date);
                    if (rec != null)
                    {
                        return rec;
                    }
                }
            }
            return null;
        }

        public override JRecord next(JDate date)
        {
            int year = date.getYear();
            // Years before the date's year are skipped. The first year that yields a record gives
            // the nearest later record, because within the date's own year the search starts after
            // the date.
            foreach (YearNode yearNode in years.Values)
            {
                if (yearNode.getValue().getYear() >= year)
                {
                    JRecord rec = yearNode.next(date);
                    if (rec != null)
                    {
                        return rec;
                    }
                }
            }
            return null;
        }

        public override void clear()
        {
            // Clears the month slots of each YearNode before dropping the years themselves.
            foreach (YearNode yearNode in years.Values)
            {
                yearNode.clear();
            }
            years.Clear();
        }
    }
}
