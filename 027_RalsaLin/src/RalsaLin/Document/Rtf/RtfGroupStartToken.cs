using System;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Represents a token of type GroupStart.
    /// </summary>
    internal sealed class RtfGroupStartToken : RtfToken
    {
        /// <summary>
        /// Gets the token type.
        /// </summary>
        public override RtfTokenType Type
        {
            get { return RtfTokenType.GroupStart; }
        }

        /// <summary>
        /// Returns the RTF text corresponding to this token.
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // An opening brace begins an RTF group; a matching group-end token must follow for the
            // output to stay balanced.
            return "{";
        }
    }
}
