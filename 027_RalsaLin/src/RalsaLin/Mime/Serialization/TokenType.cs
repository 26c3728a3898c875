/*
 * Token kinds for MIME header text; DotAtom jumps to 100, so the first ten members run from 0 to 9
 * and the rest from 100 to 106.
 */
namespace RalsaLin.Mime.Serialization
{
    internal enum TokenType
    {
        Alpha,
        Whitespace,
        Atom,
        Word,
        HeaderName,
        HeaderParameter,
        EncodedWordParameter,
        DigestToken,
        ImapAtom,
        Boundary,
        DotAtom = 100,
        SpacedDotAtom,
        Phrase,
        InternationalPhrase,
        UnquotedHeaderParameter,
        InternationalDotAtom,
        InternationalSpacedDotAtom
    }
}
