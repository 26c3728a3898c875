/*
 * Ties an open PDF stream to the state gathered while reading it: the reader, the header, the
 * newest file section and the encryption settings, each assigned through a setter after
 * construction. Close releases that state in one pass, and IDisposable disposal also disposes the
 * stream.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Objects.IO
{
    internal sealed class PdfFile : IDisposable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFileReader reader;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFileHeader header;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFileSection lastSection;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary encryptionDictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IPdfSecurityHandler securityHandler;

        public PdfFileStream Stream { get; }

        internal PdfFile(PdfFileStream stream)
        {
            Stream = stream;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFileReader Reader => reader;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasReader => reader != null;

        internal void SetReader(PdfFileReader value) => reader = value;

        public PdfFileHeader Header => header;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasHeader => header != null;

        internal void SetHeader(PdfFileHeader value) => header = value;
        
        public PdfFileSection LastSection => lastSection;
        internal void SetLastSection(PdfFileSection value) => lastSection = value;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionary EncryptionDictionary => encryptionDictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IPdfSecurityHandler SecurityHandler => securityHandler;

        /// <summary>
        /// Replaces only the handler and leaves the encryption dictionary unchanged.
        /// </summary>
        internal void SetFromLateLoadedSecurityHandler(IPdfSecurityHandler value) => securityHandler = value;

        internal void SetSecurity(PdfDictionary encryptionDictionary, IPdfSecurityHandler securityHandler)
        {
            this.encryptionDictionary = encryptionDictionary;
            this.securityHandler = securityHandler;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsDisposed => !Stream.CanRead && !Stream.CanWrite;

        public void Close(bool disposeStream)
        {
            if (IsDisposed) return;

            securityHandler?.Dispose();

            // Walks back from the newest section, clearing each section's documents, and stops at
            // the first section whose previous section is not initialized.
            for (PdfFileSection section = LastSection; section != null; section = section.PreviousSectionInitialized ? section.PreviousSection : null)
            {
                section.Documents.Clear();
            }

            // A reader may not have been set yet, e.g. after a failed open.
            reader?.Settings.TrimBuffers();

            // Without disposal the caller keeps ownership of the stream.
            if (disposeStream) Stream.Dispose();
        }

        public override string ToString() => Stream.ToString();

        void IDisposable.Dispose() => Close(true);
    }
}
