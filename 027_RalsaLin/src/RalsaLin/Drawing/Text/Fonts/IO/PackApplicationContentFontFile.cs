/*
 * Reads a font stored as a loose content file next to the application. The relative path is
 * resolved against the application assembly location held by the owning container, so the
 * timestamp and the opened stream both come from the same local file. The base class builds the
 * pack URI using the relative path as its name.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.IO;

    /// <summary>Represents a font embedded in the application as a content file.</summary>
    sealed class PackApplicationContentFontFile : PackApplicationFontFile {
        readonly string relativeContentFilePath;

        internal PackApplicationContentFontFile(PackApplicationFontFileContainer packApplicationFontFileContainer, AssemblyIdentifier assemblyIdentifier, string relativeContentFilePath) : base(packApplicationFontFileContainer, assemblyIdentifier) {
            this.relativeContentFilePath = relativeContentFilePath;
        }

        protected override string Name {
            get { return this.relativeContentFilePath; }
        }

        internal override string Extension {
            get { return Path.GetExtension(this.relativeContentFilePath); }
        }

        internal override DateTime LastWriteTimeUtc {
            get { return File.GetLastWriteTimeUtc(new Uri(new Uri(this.packApplicationFontFileContainer.ApplicationAssemblyFontFileContainer.AssemblyLocation), this.relativeContentFilePath).LocalPath); }
        }

        internal override Stream Open() {
            return File.OpenRead(new Uri(new Uri(this.packApplicationFontFileContainer.ApplicationAssemblyFontFileContainer.AssemblyLocation), this.relativeContentFilePath).LocalPath);
        }
    }
}
