/*
 * Groups three internal static string helpers for the QRCoder namespace, each taking one string
 * and returning a bool or a string.
 */
namespace QRCoder
{
    internal static class String40Methods
    {
        public static bool IsNullOrWhiteSpace(string value)
        {
            return true;
        }
        public static string ReverseString(string str)
        {
            return null;
        }
        public static bool IsAllDigit(string str)
        {
            return true;
        }
    }
}
