/*
 * Exposes a named entry in an assembly's resources as a font file. Opening finds the assembly
 * container through the owning pack container. It then reads either the culture-specific resource
 * or the neutral resource set, as chosen by the flag given at construction.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Globalization;
    using System.IO;
    using System.Resources;

    /// <summary>Represents a font embedded in the application as an assembly resource.</summary>
    sealed class PackApplicationResourceFontFile : PackApplicationFontFile {
        readonly string resourceName;
        /// <summary>
        /// When true, the stream comes from the resource manager for the current UI culture.
        /// Otherwise it comes from the container's resource set.
        /// </summary>
        readonly bool isLocalized;

        internal PackApplicationResourceFontFile(PackApplicationFontFileContainer packApplicationFontFileContainer, AssemblyIdentifier assemblyIdentifier, string resourceName, bool isLocalized) : base(packApplicationFontFileContainer, assemblyIdentifier) {
            this.resourceName = resourceName;
            this.isLocalized = isLocalized;
        }

        protected override string Name {
            get { return this.resourceName; }
        }

        internal override string Extension {
            get { return Path.GetExtension(this.resourceName); }
        }

        internal override Stream Open() {
            Stream stream = null;
            var assemblyFontFileContainer = this.packApplicationFontFileContainer.GetAssemblyFontFileContainer(this.assemblyIdentifier);
            if (assemblyFontFileContainer != null) {
                try {
                    // A non-stream object stored under the name becomes null through the as cast
                    // and ends in the same IOException as a missing entry.
                    if (this.isLocalized)
                        stream = assemblyFontFileContainer.ResourceManager.GetStream(this.resourceName, CultureInfo.CurrentUICulture);
                    else
                        stream = assemblyFontFileContainer.ResourceSet.GetObject(this.resourceName) as Stream;
                } catch (SystemException ex) {
                    // Only missing-resource and missing-satellite errors are absorbed. Every other
                    // system exception propagates.
                    if (!(ex is MissingManifestResourceException || ex is MissingSatelliteAssemblyException))
                        throw;
                }
            }

            return stream ?? throw new IOException(Messages.UnableToLocateResource(this.resourceName));
        }
    }
}
