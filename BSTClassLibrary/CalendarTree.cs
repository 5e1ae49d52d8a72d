/*
 * Declares the date-keyed record store that CalendarBST implements: add, remove, lookup by day or
 * by range, neighbour search and clear.
 */
using System.Collections.Generic;

namespace BSTClassLibrary {
    public interface CalendarTree {
        void add(JRecord rec);
        void remove(JDate date);
        JRecord find(JDate date);
        List<JRecord> find(JDate start, JDate end);
        JRecord next(JDate date);
        JRecord previous(JDate date);
        void clear();
    }
}
