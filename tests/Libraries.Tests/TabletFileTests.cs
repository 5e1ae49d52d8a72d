/*
 * Exercises tablet storage on disk, each test in a fresh temporary folder. One test writes a .wjf
 * record file by hand in 2048-byte steps and reads it with WjfRecordFile. Another saves an
 * RtfCalTablet with a main record and one attachment, then reopens it while the record file is
 * moved away, to show that a failed load is retried later. The last checks that a failed
 * RtfFlatTablet load does not stop another thread from saving.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using BSTClassLibrary;
using journal.index;
using journal.record;
using journal.tablet;
using Xunit;

// A tablet's files: record files read block by block, and reads that fail.
public class TabletFileTests
{
    private static string newFolder()
    {
        string dir = Path.Combine(Path.GetTempPath(), "wj-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        return dir;
    }

    // An RTF record of exactly length bytes.
    private static byte[] rtf(int length)
    {
        string start = "{\\rtf1\\ansi\\ansicpg1252 ", end = "\\par}";
        // The opening is 24 bytes and the closing 5, so length must be at least 29; for example,
        // rtf(1010) holds 981 'x' characters.
        return Encoding.ASCII.GetBytes(start + new string('x', length - start.Length - end.Length) + end);
    }

    [Fact]
    public void aRecordFileIsReadWhereAPaddingBlockIsAllZerosAndWhereTheLastBlockIsShort()
    {
        // After one zero byte: a record of 1010 bytes padded to two blocks, the second all zeros,
        // then a record of 1500 bytes where the file ends.
        string dir = newFolder();
        byte[] first = rtf(1010), second = rtf(1500);
        using (FileStream file = new FileStream(Path.Combine(dir, "Old.wjf"), FileMode.Create))
        {
            file.WriteByte(0);
            file.Write(first, 0, first.Length);
            // Adds 2048 - 1010 = 1038 zero bytes, so the second block of the first record is
            // entirely zero.
            file.Write(new byte[2048 - first.Length], 0, 2048 - first.Length);
            file.Write(second, 0, second.Length);
        }

        WjfRecordFile wjf = new WjfRecordFile(dir, "Old");
        wjf.open();
        // The first record comes back with its zero padding, so it is compared after trimming NUL
        // characters; the second ends the file and comes back exact.
        Assert.Equal(Encoding.ASCII.GetString(first), Encoding.ASCII.GetString((byte[])wjf.next().getContent()).TrimEnd('\0'));
        Assert.Equal(second, (byte[])wjf.next().getContent());
        // null marks the end of the file.
        Assert.Null(wjf.next());
        wjf.close();
    }

    [Fact]
    public void aDayOrPageThatFailsToLoadKeepsItsIndexAndIsReadOnceItsFileIsBack()
    {
        string dir = newFolder();
        TabletProperty prop = new TabletProperty("Cal", "Cal", "CalendarTopic", "wjf", "V2.0", dir);
        // NoFile keeps the index in memory only, so the reopened tablet below shares this index
        // object instead of reading one from disk.
        TabletIndex index = new TabletIndex("load-fails", new TabletIndexTests.NoFile());
        RtfCalTablet tablet = new RtfCalTablet(prop, index);
        JDate day = new JDate(2020, 5, 6);
        byte[] main = rtf(100), page = rtf(200);
        tablet.setRecord(day, main);
        tablet.getRecord(day).createAttachment().setContent(page);
        tablet.save();

        // Read again, as after reopening, while the record file is away for a moment.
        string file = Path.Combine(dir, "Cal.wjf");
        RtfCalTablet reopened = new RtfCalTablet(prop, index);
        File.Move(file, file + ".away");
        // With the record file moved away, getRecord returns a record with empty content instead
        // of throwing.
        Assert.Empty((byte[])reopened.getRecord(day).getContent());
        File.Move(file + ".away", file);
        // A second getRecord after the file is back reads the content, so the failed load left the
        // day's index in place.
        PrimaryCalRecord record = reopened.getRecord(day);
        Assert.Equal(main, (byte[])record.getContent());

        File.Move(file, file + ".away");
        // Attachment 1 is null while the file is away, and the same record object reads it once
        // the file returns.
        Assert.Null(record.getAttachment(1));
        File.Move(file + ".away", file);
        Assert.Equal(page, (byte[])record.getAttachment(1).getContent());
    }

    [Fact]
    public void aSingleDocumentThatFailsToLoadLeavesTheTabletFreeForAnotherThread()
    {
        string dir = newFolder();
        RtfFlatTablet tablet = new RtfFlatTablet(new TabletProperty("Flat", "Flat", "Waterflow", "wjf", "V2.0", dir));
        // Loading from a folder with no document file throws an IOException.
        Assert.ThrowsAny<IOException>(() => tablet.load());

        byte[] content = rtf(50);
        tablet.setContent(content);
        Thread saver = new Thread(tablet.save) { IsBackground = true };
        saver.Start();
        // Join returns false if save has not finished within 5000 ms, which fails the test instead
        // of hanging it.
        Assert.True(saver.Join(5000));
        // Saving writes the content unchanged to Flat.swf in the tablet folder.
        Assert.Equal(content, File.ReadAllBytes(Path.Combine(dir, "Flat.swf")));
    }
}
