/*
 * Implements CalendarTree by handing each call to a RootNode, which files records by year, then by
 * month, then by day. Only the date-range query adds logic of its own.
 */
using System.Collections.Generic;

namespace BSTClassLibrary {
    public class CalendarBST: CalendarTree {

        private TreeNode root;
        
        public CalendarBST() {
            root = new RootNode();
        }

        public void add(JRecord rec) {
            root.add(rec);
        }

        public void remove(JDate date) {
            root.remove(date);
        }

        public JRecord find(JDate date) {
            return root.find(date);
        }

        /// <summary>
        /// Probes the tree once per calendar day, from start up to but not including end, so
        /// records come back in date order. If start is not before end, the list is empty.
        /// </summary>
        public List<JRecord> find(JDate start, JDate end) {
            List<JRecord> recList = new List<JRecord>();

            JDate currentDate = start;
            for (; currentDate.before(end); currentDate = currentDate.addDays(1)) {
                JRecord rec = root.find(currentDate);
                if (rec != null) recList.Add(rec);
            }
            return recList;
        }

        public JRecord next(JDate date) {
            return root.next(date);
        }

        public JRecord previous(JDate date) {
            return root.previous(date);
        }

        public void clear() {
            root.clear();
        }
    }
}
