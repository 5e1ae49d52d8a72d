/*
 * Inclusive block range whose size counts both ends, so start 4 and end 6 give 3 blocks.
 */
namespace journal.index
{
    public class Dist
    {
        public int start;
        public int end;

        public Dist(int start, int end)
        {
            this.start = start;
            this.end = end;
        }

        public int size()
        {
            return end - start + 1;
        }
    }
}
