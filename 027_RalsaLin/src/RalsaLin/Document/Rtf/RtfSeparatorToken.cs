using System;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Represents a token of type Separator.
    /// </summary>
    internal sealed class RtfSeparatorToken : RtfToken
    {
        /// <summary>
        /// Gets the token type.
        /// </summary>
        public override RtfTokenType Type
        {
            get { return RtfTokenType.Separator; }
        }

        /// <summary>
        /// Returns the RTF text corresponding to this token.
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // A semicolon separates entries inside a group, for example one font or color entry
            // from the next.
            return ";";
        }
    }
}
