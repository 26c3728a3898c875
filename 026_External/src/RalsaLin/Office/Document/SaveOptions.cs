#region Using directives

using System.IO;

#endregion

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Specifies the options used when a <see cref="DocumentModel" /> is saved.
    /// </summary>
    public abstract class SaveOptions
    {
        /// <summary>
        /// Each output format supplies its own writer; path may accompany the stream for formats
        /// that need it.
        /// </summary>
        internal abstract void Save(DocumentModel document, Stream stream, string path);

        /// <summary>
        /// Gets the content type of the saved file.
        /// </summary>
        public abstract string ContentType { get; }

        /// <summary>
        /// Lets a format ask for output to go through a memory stream before reaching the caller's
        /// stream.
        /// </summary>
        internal abstract bool CopyToMemoryStream { get; }

        /// <summary>
        /// The internal constructor keeps subclasses inside this assembly, so the set of formats
        /// stays closed.
        /// </summary>
        internal SaveOptions()
        {
        }

        /// <summary>
        /// Gets the save options for the given path string.
        /// </summary>
        /// <param name="path">The file path.</param>
        internal static SaveOptions FromFilePath(string path)
        {
            return null;
        }

        /// <summary>
        /// Provides an instance of the current DOCX save options
        /// </summary>
        public static DocxSaveOptions DocxDefault
        { get { return null; } }
        /// <summary>
        /// Provides an instance of the current PDF save options
        /// </summary>
        public static PdfSaveOptions PdfDefault
        { get { return null; } }
        /// <summary>
        /// Provides an instance of the current XPS save options
        /// </summary>
        public static XpsSaveOptions XpsDefault
        { get { return null; } }
        /// <summary>
        /// Provides an instance of the current image save options
        /// </summary>
        public static ImageSaveOptions ImageDefault
        { get { return null; } }
        /// <summary>
        /// Provides an instance of the current html save options
        /// </summary>
        public static HtmlSaveOptions HtmlDefault
        { get { return null; } }
        /// <summary>
        /// Provides an instance of the current txt save options
        /// </summary>
        public static TxtSaveOptions TxtDefault
        { get { return null; } }

        /// <summary>
        /// Provides an instance of the current rtf save options
        /// </summary>
        public static RtfSaveOptions RtfDefault
        { get { return null; } }

        /// <summary>
        /// Saves the document to the specified path.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="path">The path.</param>
        internal void Save(DocumentModel document, string path)
        {
        }
    }
}
