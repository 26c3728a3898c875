/*
 * Two static helpers: one takes an int, a nullable bool and an index and returns an int; the other
 * takes an int and an index and returns a nullable bool.
 */
namespace RalsaLin.Office.Document.Utilities
{
    internal static class BoolToIntCompressor
    {
        public static int CompressValue(int storage, bool? valueToStore, int valueIndex)
        {
            return 0;
        }

        public static bool? DecompressValue(int storage, int valueIndex)
        {
            return default(bool?);
        }
    }
}
