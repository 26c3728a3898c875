/*
 * The charset classes a word may need: ASCII, Latin, a default charset or a custom one.
 */
namespace RalsaLin.Mime.Serialization
{
    internal enum WordCharsetType
    {
        Ascii,
        Latin,
        Default,
        Custom
    }
}
