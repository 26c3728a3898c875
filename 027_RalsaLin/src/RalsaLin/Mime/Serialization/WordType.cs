/*
 * How a header word is written: plain, quoted, or as an encoded word.
 */
namespace RalsaLin.Mime.Serialization
{
    internal enum WordType
    {
        Plain,
        Quoted,
        Encoded
    }
}
