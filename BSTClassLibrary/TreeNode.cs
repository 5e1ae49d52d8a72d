/*
 * Common contract for the root, year and month levels, so each level can be queried the same way.
 * getParent links a node to the level above it.
 */
namespace BSTClassLibrary 
{
    public interface TreeNode
    {
        JDate getValue();
        JRecord find(JDate date);
        void remove(JDate date);
        void add(JRecord jrec);
        TreeNode getParent();
        JRecord previous(JDate date);
        JRecord next(JDate date);
        void clear();
    }
}
