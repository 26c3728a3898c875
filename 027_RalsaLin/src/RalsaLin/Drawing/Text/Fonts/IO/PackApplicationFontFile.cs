/*
 * Base for fonts addressed by pack application URIs. Each subclass supplies a Name. This class
 * joins that name with the assembly identifier into a part component, caches the URI built from
 * it, and takes timestamps from the file that holds the assembly.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Security;

    /// <summary>Represents a font file that is embedded in the application's pack or local resources.</summary>
    abstract class PackApplicationFontFile : FontFile {
        protected readonly PackApplicationFontFileContainer packApplicationFontFileContainer;
        protected readonly AssemblyIdentifier assemblyIdentifier;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Uri uri;

        protected abstract string Name { get; }

        protected PackApplicationFontFile(PackApplicationFontFileContainer packApplicationFontFileContainer, AssemblyIdentifier assemblyIdentifier) {
            this.packApplicationFontFileContainer = packApplicationFontFileContainer;
            this.assemblyIdentifier = assemblyIdentifier;
        }

        /// <summary>Gets the relative URI-based address of the font file.</summary>
        /// <value>The relative URI-based address of the font file.</value>
        internal sealed override Uri Uri {
            // Built on first access and then served from the field.
            get { return this.uri ?? (this.uri = FontUriHelper.CreatePackApplicationUri(this.assemblyIdentifier.ToPartComponent(this.Name))); }
        }

        internal override DateTime LastWriteTimeUtc {
            get {
                string assemblyLocation;
                try {
                    // The null-conditional covers an assembly container that could not be
                    // resolved.
                    assemblyLocation = this.packApplicationFontFileContainer.GetAssemblyFontFileContainer(this.assemblyIdentifier)?.AssemblyLocation;
                } catch (SecurityException) {
                    assemblyLocation = null;
                }

                // A null, relative or non-file location, or one whose lookup was denied, returns
                // the default DateTime converted to UTC. The caller gets a fixed value instead of
                // an exception.
                if (!Uri.TryCreate(assemblyLocation, UriKind.RelativeOrAbsolute, out var location) || !location.IsAbsoluteUri || !location.IsFile)
                    return new DateTime().ToUniversalTime();

                return File.GetLastWriteTimeUtc(location.LocalPath);
            }
        }
    }
}
