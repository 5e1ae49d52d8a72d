/*
 * Builds small CalendarBST trees of JRecordImpl records and checks navigation by date. next and
 * previous return the nearest stored neighbour on either side, crossing month and year boundaries,
 * and give null past either end. Removal and the two-date find are checked on the same kind of
 * tree.
 */
using BSTClassLibrary;
using Xunit;

// The calendar index that search and the day walks of a calendar tablet rest on.
public class CalendarBSTTests
{
    /// <summary>
    /// Wraps each date in a JRecordImpl and adds them in argument order; the assertions depend only
    /// on date order, not on this insertion order.
    /// </summary>
    private static CalendarBST treeOf(params JDate[] dates)
    {
        CalendarBST tree = new CalendarBST();
        foreach (JDate d in dates) tree.add(new JRecordImpl(d));
        return tree;
    }

    [Fact]
    public void nextAndPreviousCrossMonthsAndYearsAndLeaveOutTheDateItself()
    {
        CalendarBST tree = treeOf(new JDate(2019, 12, 31), new JDate(2020, 1, 31), new JDate(2020, 2, 1), new JDate(2021, 3, 5));

        Assert.Equal(new JDate(2020, 1, 31), tree.next(new JDate(2019, 12, 31)).getDate());
        Assert.Equal(new JDate(2020, 2, 1), tree.next(new JDate(2020, 1, 31)).getDate());
        Assert.Equal(new JDate(2021, 3, 5), tree.next(new JDate(2020, 2, 1)).getDate());
        Assert.Null(tree.next(new JDate(2021, 3, 5)));

        Assert.Equal(new JDate(2020, 2, 1), tree.previous(new JDate(2021, 3, 5)).getDate());
        Assert.Equal(new JDate(2020, 1, 31), tree.previous(new JDate(2020, 2, 1)).getDate());
        // 2020-1-1 is not in the tree, yet previous still gives 2019-12-31, so the query date need
        // not be stored.
        Assert.Equal(new JDate(2019, 12, 31), tree.previous(new JDate(2020, 1, 1)).getDate());
        Assert.Null(tree.previous(new JDate(2019, 12, 31)));
    }

    [Fact]
    public void aRemovedDayIsSkippedAndARangeLeavesOutItsEnd()
    {
        CalendarBST tree = treeOf(new JDate(2020, 5, 1), new JDate(2020, 5, 2), new JDate(2020, 5, 3));
        tree.remove(new JDate(2020, 5, 2));

        Assert.Null(tree.find(new JDate(2020, 5, 2)));
        Assert.Equal(new JDate(2020, 5, 3), tree.next(new JDate(2020, 5, 1)).getDate());
        // After the removal, the range from 5-1 to 5-3 holds the records for 5-1 and 5-3, yet only
        // one comes back, so the end date is excluded.
        Assert.Single(tree.find(new JDate(2020, 5, 1), new JDate(2020, 5, 3)));
    }
}
