/*
 * A dated entry that the calendar tree stores, placed in the tree by its getDate value.
 */
namespace BSTClassLibrary {
    public interface JRecord {
        JDate getDate();
        bool compare(JRecord rec);
    }
}
