// Used by FontFile.ToKeepOpen and the TrueType/OpenType font files.
using System;
using System.IO;

namespace RalsaLin.Drawing.Text.Fonts.IO
{
    /// <summary>
    /// A font file read as a known format; it answers its address, extension and date, and opens
    /// its bytes, through the file it was read from.
    /// </summary>
    internal abstract class TypedFontFile : FontFile
    {
        protected TypedFontFile(FontFile file)
        {
            File = file;
        }

        internal FontFile File { get; }

        internal override Uri Uri => File.Uri;

        internal override string Extension => File.Extension;

        internal override DateTime LastWriteTimeUtc => File.LastWriteTimeUtc;

        internal override Stream Open() => File.Open();

        internal override bool KeepOpen
        {
            get => File.KeepOpen;
            set => File.KeepOpen = value;
        }

        /// <summary>A file that keeps the bytes of the given one, so each open reads them without going back to it.</summary>
        internal static FontFile CreateKeepOpen(FontFile file) => new KeepOpenFontFile(file);

        private sealed class KeepOpenFontFile : FontFile
        {
            private readonly FontFile file;
            private byte[] data;

            public KeepOpenFontFile(FontFile file) => this.file = file;

            internal override Uri Uri => file.Uri;

            internal override string Extension => file.Extension;

            internal override DateTime LastWriteTimeUtc => file.LastWriteTimeUtc;

            internal override bool KeepOpen
            {
                get => true;
                set { }
            }

            internal override Stream Open()
            {
                if (data == null)
                    using (Stream stream = file.Open())
                    using (var memory = new MemoryStream())
                    {
                        stream.CopyTo(memory);
                        data = memory.ToArray();
                    }
                return new MemoryStream(data, false);
            }
        }
    }
}
