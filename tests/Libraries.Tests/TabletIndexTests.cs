/*
 * Checks how TabletIndex assigns block ranges in a record file, using NoFile so the index is never
 * loaded from or saved to disk. The assertions read ranges as inclusive start and end block
 * numbers, and they fit 1024-byte blocks. Freed ranges are handed to later records of a size that
 * fits them.
 */
using BSTClassLibrary;
using journal.index;
using Xunit;

// Block allocation of a tablet's record file.
public class TabletIndexTests
{
    /// <summary>
    /// Empty load and save keep the index purely in memory; TabletFileTests uses this class too.
    /// </summary>
    internal class NoFile : IndexFile
    {
        public void load(TabletIndex topicIndex) { }
        public void save(TabletIndex topicIndex) { }
    }

    [Fact]
    public void aGrownRecordMovesAndItsOldBlocksServeTheNextRecordOfThatSize()
    {
        TabletIndex index = new TabletIndex("blocks-grow", new NoFile());
        IndexData a = index.setIndex(new JDate(2020, 1, 1), 1000);
        IndexData b = index.setIndex(new JDate(2020, 1, 2), 1025);
        Assert.Equal(new[] { 0, 0 }, new[] { a.getStart(), a.getEnd() });
        // 1000 bytes fit in block 0, while 1025 bytes need blocks 1 and 2, so a block holds at
        // least 1000 and fewer than 1025 bytes, and the end block is inclusive.
        Assert.Equal(new[] { 1, 2 }, new[] { b.getStart(), b.getEnd() });

        // 2048 bytes no longer fit in block 0, so the record moves to the new blocks 3 and 4, and
        // block 0 is freed.
        index.setIndex(new JDate(2020, 1, 1), 2048);
        Assert.Equal(new[] { 3, 4 }, new[] { a.getStart(), a.getEnd() });

        IndexData c = index.setIndex(new JDate(2020, 1, 3), 10);
        // The 10-byte record takes the freed block 0.
        Assert.Equal(new[] { 0, 0 }, new[] { c.getStart(), c.getEnd() });

        index.removeIndex(new JDate(2020, 1, 2));
        Assert.False(index.hasIndex(new JDate(2020, 1, 2)));
        IndexData d = index.setIndex(new JDate(2020, 1, 4), 2000);
        // Removing day 2 frees blocks 1 and 2, which the 2000-byte record then reuses.
        Assert.Equal(new[] { 1, 2 }, new[] { d.getStart(), d.getEnd() });
    }

    [Fact]
    public void freeBlocksOfAnOlderIndexAreReusedAndPagesHangOnTheirDay()
    {
        // Older index layouts carry no page id, so their free entries (dated 1900-1-1) come with id 0.
        TabletIndex index = new TabletIndex("blocks-load", new NoFile());
        index.addIndex(new JDate(1900, 1, 1), 0, 1, 2048, 0);
        index.addIndex(new JDate(2020, 1, 1), 2, 2, 100, 0);
        index.addIndex(new JDate(2020, 1, 1), 3, 3, 50, 1);

        // The 1900-1-1 entry, covering blocks 0 and 1, becomes a free range instead of a dated
        // index.
        Assert.False(index.hasIndex(new JDate(1900, 1, 1)));
        Assert.Single(index.getFreeBlocks());
        Assert.Equal(3, index.getAttachmentIndex(new JDate(2020, 1, 1), 1).getStart());

        index.setAttachmentIndex(new JDate(2020, 1, 1), 2000, 2);
        // A 2000-byte page 2 takes the free blocks 0 and 1, which leaves no free range.
        Assert.Equal(new[] { 0, 1 }, new[] { index.getAttachmentIndex(new JDate(2020, 1, 1), 2).getStart(), index.getAttachmentIndex(new JDate(2020, 1, 1), 2).getEnd() });
        Assert.Empty(index.getFreeBlocks());
    }
}
