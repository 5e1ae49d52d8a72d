/*
 * Checks RtfCalRecord's on-disk form and the journal.security classes. A record built with content
 * is serialised with a Header in front and parsed back through the four-argument constructor with
 * false. Encrypted content round-trips through SecureDataFilter only with the same generated key.
 * A key saved through EncryptKey to a temporary file is not stored as its raw bytes and loads back
 * only with its password.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using BSTClassLibrary;
using journal.record;
using journal.record.data;
using journal.security;
using Xunit;

// Records on disk and the encryption of records and of the key file.
public class RecordAndSecurityTests
{
    [Fact]
    public void aRecordIsWrittenWithItsHeaderAndReadBackWithoutIt()
    {
        byte[] content = Encoding.ASCII.GetBytes("{\\rtf1 day}");
        RtfCalRecord written = new RtfCalRecord(new JDate(2020, 3, 4), content, 2);
        // A non-default start value lets the read-back assertion show that header fields come from
        // the bytes, not from the constructor.
        written.getHeader().setStart(7);
        byte[] bytes = written.getRecordBytes();
        Assert.Equal(Header.SIZE + content.Length, bytes.Length);

        // The date given here, 1970-1-1, differs from the written one, so the later date assertion
        // shows the date is taken from the header.
        RtfCalRecord read = new RtfCalRecord(new JDate(1970, 1, 1), bytes, 2, false);
        Assert.Equal(content, (byte[])read.getContent());
        Assert.Equal(new JDate(2020, 3, 4), read.getHeader().getDate());
        Assert.Equal(7, read.getHeader().getStart());

        // A record of the older layout has no header and is kept whole.
        RtfCalRecord older = new RtfCalRecord(new JDate(2020, 3, 4), content, 0, false);
        Assert.Equal(content, (byte[])older.getContent());
    }

    [Fact]
    public void aRecordIsModifiedOnlyWhenItsContentChanges()
    {
        byte[] content = Encoding.ASCII.GetBytes("same");
        RtfCalRecord record = new RtfCalRecord(new JDate(2020, 3, 4), content, 0, false);
        // Equal bytes in a new array leave the record unmodified, so the check compares content,
        // not array identity.
        record.setContent(Encoding.ASCII.GetBytes("same"));
        Assert.False(record.isModified());
        record.setContent(Encoding.ASCII.GetBytes("other"));
        Assert.True(record.isModified());
    }

    [Fact]
    public void encryptedDataReadsBackOnlyWithItsKey()
    {
        byte[] key = SecurityUtil.generateKey();
        byte[] plain = Encoding.ASCII.GetBytes("{\\rtf1 secret words}");
        byte[] stored = new SecureDataFilter(ref key).output(ref plain);
        Assert.NotEqual(plain, stored);
        Assert.Equal(plain, new SecureDataFilter(ref key).input(ref stored));

        byte[] other = SecurityUtil.generateKey();
        // Decrypting with another key only has to produce something other than the plaintext; no
        // exception is required.
        Assert.NotEqual(plain, new SecureDataFilter(ref other).input(ref stored));
    }

    [Fact]
    public void theKeyFileOpensWithItsPasswordOnly()
    {
        string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".dat");
        byte[] key = SecurityUtil.generateKey();
        new EncryptKey(new FileKeyLoader(file)).saveKey(key, "pw1");
        Assert.False(File.ReadAllBytes(file).SequenceEqual(key));

        Assert.Equal(key, new EncryptKey(new FileKeyLoader(file)).loadKey("pw1"));
        // A wrong password may either throw from loadKey or return a different key; ThrowsAny
        // accepts both, since a mismatch makes Assert.Equal throw as well.
        Assert.ThrowsAny<Exception>(() => Assert.Equal(key, new EncryptKey(new FileKeyLoader(file)).loadKey("pw2")));
        Assert.Equal(SecurityUtil.hash("pw1"), SecurityUtil.hash("pw1"));
        Assert.NotEqual(SecurityUtil.hash("pw1"), SecurityUtil.hash("pw2"));
    }
}
