/*
 * Lists the kinds of RTF token, with None as zero, the default value.
 */
namespace RalsaLin.Document.Rtf
{
    internal enum RtfTokenType
    {
        None = 0,
        ControlWord,
        ControlSymbol,
        IgnorableDestination,
        Text,
        BinaryData,
        Eof,
        GroupStart,
        GroupEnd,

        Separator,
    }
}
