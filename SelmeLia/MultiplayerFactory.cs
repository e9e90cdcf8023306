/*
 * Factory returning the binary implementation of the multiplayer manager interface.
 */
namespace SelmeLia
{
    public static class MultiplayerFactory
    {
        public static IMultiplayerManager CreateBinaryManager()
        {
            return new BinaryMultiplayerManager();
        }
    }
}
