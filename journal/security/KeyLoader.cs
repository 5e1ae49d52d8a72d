/*
 * Abstracts where the encrypted key bytes are read from and written to.
 */
namespace journal.security
{
    public interface KeyLoader
    {
        byte[] load();

        void save(byte[] bytes);
    }
}
