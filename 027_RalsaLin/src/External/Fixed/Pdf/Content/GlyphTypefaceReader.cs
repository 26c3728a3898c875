/*
 * Turns raw font bytes into a WPF GlyphTypeface. Private helpers create and delete parts in a
 * package, and a static CopyStream moves data between streams. It implements IDisposable, so
 * owners should dispose it when done.
 */
namespace External.Fixed.Pdf.Content
{
    using System;
    using System.IO;
    using System.IO.Packaging;
    using System.Windows.Media;
    using System.Windows.Xps.Packaging;
    using System.Security.Permissions;
    using Microsoft.Win32.SafeHandles;

    #region GlyphTypefaceReader
    internal sealed class GlyphTypefaceReader : IDisposable
    {
        static GlyphTypefaceReader()
        {
            kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            fJs8l3DpXtivckXTqR.TgQgN68JaUHZKveHwD.MLx4Q2xYLgvWr();
        }

        /// <summary>
        /// packageCounter is static and shared by every reader, while partCounter belongs to one
        /// instance. The package and its URI are readonly and fixed for the reader's lifetime.
        /// </summary>
        private static int packageCounter;
        private readonly Uri packageUri;
        private readonly Package package;
        private int partCounter;

    #region Constructors
        public GlyphTypefaceReader()
        {
        }
    #endregion

    #region Public Methods
        public GlyphTypeface Read(byte[] bytes)
        {
            return default(GlyphTypeface);
        }

        private Uri CreatePart(Stream stream)
        {
            return default(Uri);
        }

        /// <summary>
        /// The overload takes an explicit content type. Both overloads return the part's Uri, which
        /// is the form DeletePart accepts.
        /// </summary>
        private Uri CreatePart(Stream stream, string contentType)
        {
            return default(Uri);
        }

        private void DeletePart(Uri packUri)
        {}
    #endregion

    #region IDisposable Members
        public void Dispose()
        {
        }

        public static void CopyStream(Stream source, Stream destination)
        {
        }
    #endregion
    }
    #endregion
}
