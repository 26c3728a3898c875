/*
 * Holds a list-level content string that must be non-empty at construction. ToString returns the
 * string, while the public setter is not checked.
 */
namespace RalsaLin.Document.OpenXml.Preservation
{
    using System;
    using OpenXml;

    sealed class PreservedListLevelData
    {
        #region Methods

        public PreservedListLevelData(string content)
        {
            if (string.IsNullOrEmpty(content))
                throw new ArgumentException(string.Empty, "content");

            this.Content = content;
        }
        #endregion Methods

        #region Properties

        public string Content { get; set; }
        #endregion Properties

        #region Methods

        public override string ToString()
        {
            return this.Content;
        }

        #endregion
    }
}
