using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Packaging;
using System.Threading;
using System.Windows.Media;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables;

namespace RalsaLin.Drawing.Text
{
    internal sealed class WpfFontPackage : IDisposable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static int idCounter;

        private readonly Uri uri;
        private readonly MemoryStream packageStream;
        private readonly Package package;
        /// <summary>
        /// Failed loads are stored as null. TryGetValue then finds the entry, so a failed font is
        /// not copied or parsed again.
        /// </summary>
        private readonly Dictionary<GlyphTypefaceIdentifier, GlyphTypeface> glyphTypefaces = new Dictionary<GlyphTypefaceIdentifier, GlyphTypeface>();

        internal Uri PackUri { get; }
        internal bool ValidateFontFile { get; }

        internal WpfFontPackage(bool validateFontFile)
        {
            var packageUri = "font://package" + Interlocked.Increment(ref idCounter) + "/";
            uri = new Uri(packageUri);
            PackUri = FontUriHelper.CreatePackUri(packageUri);
            ValidateFontFile = validateFontFile;

            packageStream = new MemoryStream();
            package = Package.Open(packageStream, FileMode.Create);
            // The package must be registered before any GlyphTypeface is built, because WPF
            // resolves pack URIs through PackageStore.
            PackageStore.AddPackage(uri, package);
        }

        public GlyphTypeface GetGlyphTypeface(PackFontUri packUri, StyleSimulations styleSimulations)
        {
            var fontUri = new WpfPackFontUri(this, packUri);
            var identifier = new GlyphTypefaceIdentifier(fontUri, styleSimulations);
            GlyphTypeface glyphTypeface;
            if (!glyphTypefaces.TryGetValue(identifier, out glyphTypeface))
            {
                // One part is used per part component. A later request for the same font with
                // other style simulations finds the part already there and reuses its bytes.
                var partUri = new Uri(packUri.PartComponent, UriKind.Relative);
                if (!package.PartExists(partUri))
                {
                    using (var stream = package.CreatePart(partUri, "application/octet-stream").GetStream())
                    {
                        fontUri.File.CopyTo(stream);
                    }
                }

                // Any exception from the GlyphTypeface constructor becomes a null result, which
                // callers must handle.
                try
                {
                    glyphTypeface = new GlyphTypeface(identifier.FontUri, (System.Windows.Media.StyleSimulations)identifier.StyleSimulations);
                }
                catch
                {
                    glyphTypeface = null;
                }
                // The URI object keeps the loaded typeface, so its Typeface and
                // CanonicalGlyphTypeface properties can use it later.
                fontUri.SetGlyphTypeface(glyphTypeface);
                glyphTypefaces.Add(identifier, glyphTypeface);
            }
            return glyphTypeface;
        }

        public Typeface GetTypeface(PackFontUri packUri, StyleSimulations styleSimulations)
        {
            var glyphTypeface = GetGlyphTypeface(packUri, styleSimulations);
            // Gives null when the font failed to load.
            return glyphTypeface == null ? null : ((WpfPackFontUri)glyphTypeface.FontUri).Typeface;
        }

        public void Dispose()
        {
            // A closed MemoryStream reports CanWrite as false, so a second Dispose does nothing.
            if (packageStream.CanWrite)
            {
                PackageStore.RemovePackage(uri);
                package.Close();
                packageStream.Close();
            }
        }
    }
}
