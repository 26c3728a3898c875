using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text.Common;

namespace RalsaLin.Office.Document
{

    /// <summary>
    /// Contains settings used during the font subset embedding.
    /// </summary>
    public static class FontSettings
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static Uri fontsBaseUri;

        /// <summary>
        /// Gets the fonts which will be available for font embedding operations. Changing <see cref="FontsBaseUri"/>
        /// clears this collection.
        /// </summary>
        /// <value>The fonts.</value>
        public static IList<FontFile> Fonts
        {
            get
            {
                // The list is built once and cached until FontsBaseUri is set again.
                if (fonts == null)
                {
                    var systemTypefaces = FontFile.GetFontFiles(Drawing.Text.Common.Fonts.SystemTypefaces);
                    var fontsBaseTypefaces = fontsBaseUri != null ? FontFile.GetFontFiles(Drawing.Text.Common.Fonts.GetTypefaces(fontsBaseUri)) : Enumerable.Empty<FontFile>();
                    // System fonts come first, then fonts from the base URI. A snapshot is wrapped
                    // read-only, so callers cannot alter the list.
                    fonts = Array.AsReadOnly(systemTypefaces.Concat(fontsBaseTypefaces).ToArray());
                }
                return fonts;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static ReadOnlyCollection<FontFile> fonts;

        /// <summary>
        /// Occurs when a font required to embed subset should be selected.
        /// </summary>
        /// <remarks>
        /// This event allows to pick up one of the <see cref="Fonts"/> to be used to
        /// embed font subset. The event handler simply changes <see cref="FontFileSelectionEventArgs.Font"/>
        /// property with value of the appropriate item from the <see cref="Fonts"/> collection.
        /// </remarks>
        public static event EventHandler<FontFileSelectionEventArgs> FontSelection;

        /// <summary>
        /// Gets or sets the font source specified using a URI.
        /// </summary>
        /// <value>The fonts' base URI.</value>
        public static Uri FontsBaseUri
        {
            get
            {
                return fontsBaseUri;
            }
            set
            {
                fontsBaseUri = value;
                // Dropping the cache forces the next Fonts read to rescan. This happens even when
                // the same URI is assigned again.
                fonts = null;
            }
        }


        /// <summary>
        /// Gets or sets the font source specified using an absolute file system directory path.
        /// </summary>
        /// <value>The fonts' base file system directory path.</value>
        public static string FontsBaseDirectory
        {
            get
            {
                return GetDirectory(FontsBaseUri);
            }
            set
            {
                // Null or empty clears the source.
                FontsBaseUri = GetDirectoryUri(value);
            }
        }

        /// <summary>
        /// Gets or sets the font source specified using a resource location.
        /// </summary>
        /// <value>The fonts' base resource location path.</value>
        public static string FontsBaseResourceLocation
        {
            get
            {
                return GetResourceLocation(FontsBaseUri);
            }
            set
            {
                FontUriHelper.RegisterUriSchemePackIfUnknown();
                FontsBaseUri = GetResourceLocationUri(value);
            }
        }


        static string GetDirectory(Uri uri)
        {
            if (uri != null && uri.IsFile)
                return uri.LocalPath;

            return null;
        }

        static Uri GetDirectoryUri(string path)
        {
            if (!string.IsNullOrEmpty(path))
            {
                // A relative path is resolved against the current directory at assignment time.
                path = Path.GetFullPath(path);
                // The trailing separator makes the URI denote a directory, so relative lookups
                // resolve inside it instead of replacing its last segment.
                return UriHelper.CreateFileUri(AppendTrailingPathSeparator(path));
            }

            return null;
        }

        static string GetResourceLocation(Uri uri)
        {
            // Only application pack URIs count as resource locations, so a file URI yields null
            // here.
            if (uri != null && uri.Scheme == "pack" && uri.Authority == "application:,,,")
                return Uri.UnescapeDataString(uri.AbsolutePath);

            return null;
        }

        static Uri GetResourceLocationUri(string path)
        {
            if (!string.IsNullOrEmpty(path))
                return new Uri("pack://application:,,," + path);

            return null;
        }

        static string AppendTrailingPathSeparator(string path)
        {
            if (!path.EndsWith(Path.DirectorySeparatorChar.ToString(), StringComparison.Ordinal) &&
            !path.EndsWith(Path.AltDirectorySeparatorChar.ToString(), StringComparison.Ordinal))
                return path + Path.DirectorySeparatorChar;
            return path;
        }

        internal static FontFile OnFontSelection(string fontName, bool italic, bool bold, int character, FontFile font, DocumentModel document)
        {
            // Copied to a local so an unsubscribe on another thread between the check and the call
            // cannot raise on null.
            var handler = FontSelection;
            if (handler != null)
            {
                var args = new FontFileSelectionEventArgs(fontName, italic, bold, character, font);
                // The document is passed as the sender.
                handler(document, args);
                return args.Font;
            }

            // With no subscribers the library's own choice is used unchanged.
            return font;
        }
    }
}
