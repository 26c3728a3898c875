/*
 * Holds process-wide font configuration. Fonts lists the system fonts followed by any found under
 * an optional base location; the list is built on first read and cached until the base changes.
 * The base can be given as a URI, a file directory or an application pack resource path, and the
 * last two are converted to and from the same stored URI. OnFontSelection raises FontSelection so
 * handlers can swap the font that was chosen.
 */
namespace RalsaLin.Document
{
    using RalsaLin.Drawing;
    using RalsaLin.Drawing.Text.Common;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.IO;
    using System.Linq;
    using Path = System.IO.Path;

    public static class FontSettings
    {
        private static Uri fontsBaseUri;
        private static ReadOnlyCollection<FontFile> fonts;

        public static event EventHandler<FontFileSelectionEventArgs> FontSelection;

        public static IList<FontFile> Fonts
        {
            get
            {
                // ToArray runs the lazy enumerations once, so the typeface scan happens only on
                // the first read after a reset.
                if (fonts == null)
                {
                    IEnumerable<FontFile> fontsFromSystem = FontFile.GetFontFiles(RalsaLin.Drawing.Text.Common.Fonts.SystemTypefaces);
                    IEnumerable<FontFile> fontsFromBase = fontsBaseUri != null ? FontFile.GetFontFiles(RalsaLin.Drawing.Text.Common.Fonts.GetTypefaces(fontsBaseUri)) : Enumerable.Empty<FontFile>();
                    fonts = Array.AsReadOnly(fontsFromSystem.Concat(fontsFromBase).ToArray());
                }
                return fonts;
            }
        }

        public static Uri FontsBaseUri
        {
            get
            {
                return fontsBaseUri;
            }
            set
            {
                fontsBaseUri = value;
                // Clearing the cached list makes the next Fonts read rebuild it from the new base.
                fonts = null;
            }
        }

        public static string FontsBaseDirectory
        {
            get
            {
                return GetDirectory(FontsBaseUri);
            }
            set
            {
                FontsBaseUri = GetDirectoryUri(value);
            }
        }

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

        private static string GetDirectory(Uri uri)
        {
            if (uri != null && uri.IsFile)
            {
                return uri.LocalPath;
            }
            return null;
        }

        private static Uri GetDirectoryUri(string path)
        {
            if (!string.IsNullOrEmpty(path))
            {
                // Example: "fonts" read from working directory C:\app becomes C:\app\fonts\ and
                // then a file URI. A null or empty path clears the base instead.
                return UriHelper.CreateFileUri(AppendTrailingPathSeparator(Path.GetFullPath(path)));
            }
            return null;
        }

        private static string GetResourceLocation(Uri uri)
        {
            if (uri != null && uri.Scheme == "pack" && uri.Authority == "application:,,,")
            {
                return Uri.UnescapeDataString(uri.AbsolutePath);
            }
            return null;
        }

        private static Uri GetResourceLocationUri(string path)
        {
            if (!string.IsNullOrEmpty(path))
            {
                return new Uri("pack://application:,,," + path);
            }
            return null;
        }

        private static string AppendTrailingPathSeparator(string path)
        {
            if (!path.EndsWith(Path.DirectorySeparatorChar.ToString(), StringComparison.Ordinal)
                && !path.EndsWith(Path.AltDirectorySeparatorChar.ToString(), StringComparison.Ordinal))
            {
                path += Path.DirectorySeparatorChar;
            }
            return path;
        }

        internal static FontFile OnFontSelection(string fontName, bool italic, bool bold, int character, FontFile font, DocumentModel document)
        {
            // Copying the delegate before the null check means a handler removed between the check
            // and the call cannot cause a null invocation. The document is passed as the sender,
            // and the handlers' final Font is returned. With no handlers, the incoming font comes
            // back unchanged.
            EventHandler<FontFileSelectionEventArgs> evt = FontSelection;
            if (evt != null)
            {
                var e = new FontFileSelectionEventArgs(fontName, italic, bold, character, font);
                evt(document, e);
                return e.Font;
            }
            return font;
        }
    }
}
