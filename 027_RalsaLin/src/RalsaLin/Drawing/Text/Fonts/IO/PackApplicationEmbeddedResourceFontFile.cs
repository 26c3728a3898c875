/*
 * Exposes a manifest resource of a loaded assembly as a font file. The owning container finds the
 * assembly from the identifier only when the stream is opened. The dotted resource name is turned
 * into a slash-separated path that the base class uses for the pack URI.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.IO;
    using System.Text;

    /// <summary>Represents a font embedded in the application as an manifest resource.</summary>
    sealed class PackApplicationEmbeddedResourceFontFile : PackApplicationFontFile {
        readonly string manifestResourceName;

        internal PackApplicationEmbeddedResourceFontFile(PackApplicationFontFileContainer packApplicationFontFileContainer, AssemblyIdentifier assemblyIdentifier, string manifestResourceName) : base(packApplicationFontFileContainer, assemblyIdentifier) {
            this.manifestResourceName = manifestResourceName;
        }

        string AssemblyPartialName {
            get {
                // When the identifier carries no name, the application assembly's name is the
                // prefix that gets stripped.
                return this.assemblyIdentifier.Name ?? this.packApplicationFontFileContainer.ApplicationAssemblyIdentifier.Name;
            }
        }

        protected override string Name {
            get { return NormalizeManifestResourceName(this.manifestResourceName, this.AssemblyPartialName); }
        }

        internal override string Extension {
            get { return Path.GetExtension(this.manifestResourceName); }
        }

        internal override Stream Open() {
            Stream stream = null;
            var assemblyFontFileContainer = this.packApplicationFontFileContainer.GetAssemblyFontFileContainer(this.assemblyIdentifier);
            if (assemblyFontFileContainer != null) {
                try {
                    // A missing or unloadable resource is treated like a null stream, so both end
                    // in the same IOException below. Other IO errors propagate.
                    stream = assemblyFontFileContainer.GetEmbeddedResourceStream(this.manifestResourceName);
                } catch (IOException ex) {
                    if (!(ex is FileNotFoundException || ex is FileLoadException))
                        throw;
                }
            }

            return stream ?? throw new IOException(Messages.UnableToLocateResource(this.manifestResourceName));
        }

        internal static string NormalizeManifestResourceName(string manifestResourceName, string assemblyPartialName) {
            // The prefix plus one separator character is skipped only when the name starts with
            // the prefix. Example: "App.Fonts.Sans.ttf" with prefix "App" gives startOfBaseName 4
            // and lastDot 14 - 4 = 10.
            int startOfBaseName = manifestResourceName.StartsWith(assemblyPartialName, StringComparison.Ordinal) ? assemblyPartialName.Length + 1 : 0;
            int lastDot = manifestResourceName.LastIndexOf('.') - startOfBaseName;
            StringBuilder sb = new StringBuilder(manifestResourceName);
            sb.Remove(0, startOfBaseName);
            // In the example the stripped text is "Fonts.Sans.ttf". Only dots before index 10
            // become slashes, which gives "Fonts/Sans.ttf" and keeps the extension dot. A name
            // with no dot has lastDot below zero, so nothing is replaced.
            if (lastDot >= 0)
                sb.Replace('.', '/', 0, lastDot);

            return sb.ToString();
        }
    }
}
