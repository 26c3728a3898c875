using System;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Represents a token of type GroupEnd.
    /// </summary>
    internal sealed class RtfGroupEndToken : RtfToken
    {
        /// <summary>
        /// Gets the token type.
        /// </summary>
        public override RtfTokenType Type
        {
            get { return RtfTokenType.GroupEnd; }
        }

        /// <summary>
        /// Returns the RTF text corresponding to this token.
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // A closing brace ends the innermost open group, so it must pair with an earlier
            // group-start token.
            return "}";
        }
    }
}
