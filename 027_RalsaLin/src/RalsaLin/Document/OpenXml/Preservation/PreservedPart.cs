/*
 * Records a part as a path, a content type and a MemoryStream, all validated by the constructor
 * and fixed afterwards by private setters. The stream reference is stored as given, so its
 * position and contents remain shared with whoever created it.
 */
namespace RalsaLin.Document.OpenXml.Preservation
{
    using System;
    using System.IO;
    using RalsaLin.Packaging;

    sealed class PreservedPart
    {
        #region Methods

        public PreservedPart(string path, string contentType, MemoryStream stream)
        {
            // Null and empty strings are both rejected, with the parameter name passed to the
            // message helper.
            if (string.IsNullOrEmpty(path))
                throw new ArgumentException(Messages.ItemNullOrEmpty("path"), "path");

            if (string.IsNullOrEmpty(contentType))
                throw new ArgumentException(Messages.ItemNullOrEmpty("contentType"), "contentType");

            if (stream == null)
                throw new ArgumentNullException("stream");

            this.Path = path;
            this.ContentType = contentType;
            this.Stream = stream;
        }
        #endregion Methods

        #region Properties

        public string Path { get; private set; }

        public string ContentType { get; private set; }

        public MemoryStream Stream { get; private set; }
        #endregion Properties
    }
}
