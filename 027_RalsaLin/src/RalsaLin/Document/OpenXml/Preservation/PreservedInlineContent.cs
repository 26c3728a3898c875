/*
 * Wraps a non-empty inline content string with an IsUnderRun flag, and ToString returns the
 * content. Only the constructor checks for null or empty content, since the public Content setter
 * accepts any value.
 */
namespace RalsaLin.Document.OpenXml.Preservation
{
    using System;

    sealed class PreservedInlineContent
    {
        #region Methods

        public PreservedInlineContent(bool isUnderRun, string content)
        {
            if (string.IsNullOrEmpty(content))
                throw new ArgumentException(string.Empty, "content");

            this.IsUnderRun = isUnderRun;
            this.Content = content;
        }

        public override string ToString()
        {
            return this.Content;
        }
        #endregion Methods

        #region Properties

        public bool IsUnderRun { get; private set; }

        public string Content { get; set; }
        #endregion Properties
    }
}
