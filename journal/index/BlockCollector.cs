/*
 * Keeps freed block runs grouped by their length in blocks, so that a later request can reuse a
 * run of exactly that length. Runs come in through addBlocks and leave through getBlocks, first in
 * first out for each length. getBlockList lists the runs that are still free.
 */
using System.Collections.Generic;
using System.Collections;

namespace journal.index
{
    public class BlockCollector
    {
        /// <summary>
        /// The key is the run length in blocks, as computed by Dist.size. A queue that has been
        /// emptied stays in the list.
        /// </summary>
        SortedList<int, Queue<Dist>> freeBlocks = new SortedList<int, Queue<Dist>>();

        public Dist getBlocks(int n)
        {
            // Only an exact length match is served, and a longer free run is never split. A
            // request for 2 blocks returns null even when a 5-block run is free.
            if (freeBlocks.ContainsKey(n))
            {
                Queue<Dist> q = freeBlocks[n];
                if (q.Count > 0)
                {
                    return q.Dequeue();
                }
            }
            return null;
        }

        public void addBlocks(int start, int end)
        {
            Dist d = new Dist(start, end);

            Queue<Dist> q;

            if (!freeBlocks.ContainsKey(d.size()))
            {
                q = new Queue<Dist>();
                freeBlocks.Add(d.size(), q);
            }
            else
            {
                q = freeBlocks[d.size()];
            }
            q.Enqueue(d);
        }

        internal void clear()
        {
            freeBlocks.Clear();
        }

        internal ArrayList getBlockList()
        {
            ArrayList dist = new ArrayList();
            // Values come out in ascending run length, and each queue's runs come out in insertion
            // order.
            foreach (Queue<Dist> q in freeBlocks.Values)
            {
                IEnumerator<Dist> ie = q.GetEnumerator();
                while (ie.MoveNext())
                {
                    dist.Add(ie.Current);
                }
            }
            return dist;
        }

    }
}
