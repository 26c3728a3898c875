using System;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Represents a token of type EOF.
    /// </summary>
    internal sealed class RtfEofToken : RtfToken
    {
        /// <summary>
        /// Gets the token type.
        /// </summary>
        public override RtfTokenType Type
        {
            get { return RtfTokenType.Eof; }
        }

        /// <summary>
        /// Returns the RTF text corresponding to this token.
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // The end of input contributes no characters, so writing all tokens in order never
            // adds anything after the last group.
            return string.Empty;
        }
    }
}
