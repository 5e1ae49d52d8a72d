/*
 * Contract for loading a TabletIndex from storage and saving it back.
 */
namespace journal.index
{
    public interface IndexFile
    {
        void load(TabletIndex topicIndex);

        void save(TabletIndex topicIndex);
    }
}
