/*
 * Contract for transforming record bytes on input and on output.
 */
namespace journal.record
{
    public interface DataFilter
    { 
        byte[] input(ref byte[] bytes);

        byte[] output(ref byte[] bytes);
    }

}
