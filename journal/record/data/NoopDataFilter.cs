/*
 * Passes bytes through unchanged in both directions, returning the array it received.
 */
namespace journal.record.data
{
    class NoopDataFilter : DataFilter
    {
        #region DataFilter 成员

        public byte[] input(ref byte[] bytes)
        {
            return bytes;
        }

        public byte[] output(ref byte[] bytes)
        {
            return bytes;
        }

        #endregion
    }
}
