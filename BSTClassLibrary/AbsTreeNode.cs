/*
 * Abstract node of a tree keyed by JDate: subclasses implement lookup, add, remove, previous/next
 * search and clear, while this base class only holds the parent reference.
 */
namespace BSTClassLibrary
{
    internal abstract class AbsTreeNode : TreeNode
    {
        /// <summary>
        /// Assigned only in the constructor and never changed here, so a node keeps whatever parent
        /// it was built with.
        /// </summary>
        private TreeNode parent;
        public abstract JDate getValue();
        public abstract JRecord find(JDate date);
        public abstract void add(JRecord jrec);
        public abstract void remove(JDate date);
        public abstract JRecord previous(JDate date);
        public abstract JRecord next(JDate date);
        public abstract void clear();

        public AbsTreeNode(TreeNode parent)
        {
            this.parent = parent;
        }

        public TreeNode getParent()
        {
            return parent;
        }
    }
}
