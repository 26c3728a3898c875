/*
 * Collects the font files of a Windows system into one FontDirectory rooted at the Windows fonts
 * path. It reads four sources in order: files in the fonts folder, machine-wide registry font
 * entries, per-user registry entries, and composite fonts in the WPF folder of the .NET Framework
 * 4 client install. A dictionary keyed by path with a case-insensitive comparer removes
 * duplicates, so the first source to add a path keeps it. The WPF composite fonts are the
 * exception: a same-named file in the fonts folder is removed before they are added. It also
 * selects Arial as the null family and Global User Interface as the default fallback, falling back
 * to the base class when either is missing.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO
{
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using Microsoft.Win32;

    internal sealed class SystemWindowsFontsProvider : SystemFontsProvider
    {
        private readonly string windowsFontsPath;

        internal SystemWindowsFontsProvider(string windowsFontsPath)
        {
            this.windowsFontsPath = windowsFontsPath;
        }

        internal override IEnumerable<FontDirectory> GetDirectories()
        {
            // Windows paths are case-insensitive, so the comparer ensures that one file reached
            // through several sources is added only once.
            Dictionary<string, FontFile> fontFiles = new Dictionary<string, FontFile>(System.StringComparer.OrdinalIgnoreCase);

            string[] windowsFontFiles = GetDirectoryFiles(this.windowsFontsPath);

            AddFontFiles(windowsFontFiles, fontFiles);
            // Machine entries are added before user entries, so the machine entry is the one kept
            // when both point to the same path.
            AddFontFiles(GetRegistryFiles("HKEY_LOCAL_MACHINE\\SOFTWARE\\Microsoft\\Windows NT\\CurrentVersion\\Fonts", this.windowsFontsPath), fontFiles);
            AddFontFiles(GetRegistryFiles("HKEY_CURRENT_USER\\SOFTWARE\\Microsoft\\Windows NT\\CurrentVersion\\Fonts", this.windowsFontsPath), fontFiles);

            // A missing key or a value that is not a string becomes null through the as cast,
            // which skips the WPF step entirely.
            string packageFontsPath = GetRegistryKeyValue("HKEY_LOCAL_MACHINE\\Software\\Microsoft\\Net Framework Setup\\NDP\\v4\\Client\\", "InstallPath") as string;
            if (packageFontsPath != null)
            {
                string[] packageFontFiles = GetDirectoryFiles(System.IO.Path.Combine(packageFontsPath, "WPF\\"), "*.CompositeFont");
                foreach (string packageFontFile in packageFontFiles)
                {
                    if (System.IO.File.Exists(packageFontFile))
                    {
                        // Dropping the fonts-folder entry with the same file name lets the
                        // AddFontFiles call below add the WPF copy instead; for X.CompositeFont,
                        // the entry fontsPath\X.CompositeFont is removed.
                        fontFiles.Remove(System.IO.Path.Combine(this.windowsFontsPath, System.IO.Path.GetFileName(packageFontFile)));
                    }
                }

                AddFontFiles(packageFontFiles, fontFiles);
            }

            // A relative fonts path would make this Uri constructor throw, because the kind is
            // Absolute.
            return new FontDirectory[1]{ new FontDirectory(new System.Uri(this.windowsFontsPath, System.UriKind.Absolute), fontFiles.Values) };
        }

        internal override CanonicalFontFamily SelectNullFontFamily(CanonicalFontFamilyCollection fontFamilyCollection)
        {
            // When the collection yields null for Arial, the base class makes the choice.
            return fontFamilyCollection["Arial"] ?? base.SelectNullFontFamily(fontFamilyCollection);
        }

        internal override CanonicalFontFamily SelectDefaultFallbackFontFamily(CanonicalFontFamilyCollection fontFamilyCollection)
        {
            return fontFamilyCollection["Global User Interface"] ?? base.SelectDefaultFallbackFontFamily(fontFamilyCollection);
        }

        private static string[] GetDirectoryFiles(string path, string searchPattern = "*")
        {
            // A missing folder yields an empty array instead of the exception Directory.GetFiles
            // would throw.
            if (!Directory.Exists(path))
            {
                return Empty<string>.Array;
            }
            // Subfolders are not searched.
            return Directory.GetFiles(path, searchPattern, SearchOption.TopDirectoryOnly);
        }

        private static IList<string> GetRegistryFiles(string registryKey, string windowsFontsPath)
        {
            char[] invalidChars = Path.GetInvalidPathChars();
            List<string> files = new List<string>();

            using (RegistryKey windowsKeys = OpenRegistryKey(registryKey))
            {
                if (windowsKeys != null)
                {
                    string[] valueNames = windowsKeys.GetValueNames();
                    for (int index = 0; index < valueNames.Length; index++)
                    {
                        string fileName = windowsKeys.GetValue(valueNames[index]) as string;
                        // Non-string values and values with characters invalid in a path are
                        // skipped.
                        if (fileName != null && fileName.IndexOfAny(invalidChars) < 0)
                        {
                            // Comparing GetFileName to the whole value detects a name with no
                            // directory part. For example, "x.ttf" becomes fontsPath\x.ttf, while
                            // a full path is kept as it is.
                            if (Path.GetFileName(fileName) == fileName)
                            {
                                fileName = Path.Combine(windowsFontsPath, fileName);
                            }
                            files.Add(fileName);
                        }
                    }
                }
            }

            return files;
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Don't care about all exceptions that can throw by the registry.")]
        private static object GetRegistryKeyValue(string registryKey, string registryKeyValueName)
        {
            object installationPath = null;
            using (RegistryKey registry = OpenRegistryKey(registryKey))
            {
                if (registry != null)
                {
                    // Yields null when the value name does not exist.
                    installationPath = registry.GetValue(registryKeyValueName);
                }
            }
            return installationPath;
        }

        [SuppressMessage("Microsoft.Reliability", "CA2000:DisposeObjectsBeforeLosingScope", Justification = "Get the root key and don't dispose it.")]
        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "OpenSubKey don't throw SecurityException necessarily.")]
        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", Justification = "This method is subclassed only by SystemWindowsFontsProvider.")]
        private static RegistryKey OpenRegistryKey(string registryKey)
        {
            try
            {
                // Splits at the first backslash: "HKEY_CURRENT_USER\SOFTWARE\..." opens
                // SOFTWARE\... under the current-user hive. A path with no backslash, or with an
                // unrecognised root, yields null.
                int i = registryKey.IndexOf('\\');
                return i < 0 ? (RegistryKey)null : GetRootRegistryKey(registryKey.Substring(0, i))?.OpenSubKey(registryKey.Substring(i + 1));
            }
            catch (System.Security.SecurityException)
            {
                return null;
            }
        }

        private static RegistryKey GetRootRegistryKey(string registryKey)
        {
            // Only these two hive names are recognised.
            switch (registryKey)
            {
                case "HKEY_LOCAL_MACHINE":
                    return Registry.LocalMachine;
                case "HKEY_CURRENT_USER":
                    return Registry.CurrentUser;
            }
            return null;
        }

        private static void AddFontFiles(IList<string> fileNames, Dictionary<string, FontFile> fontFiles)
        {
            foreach (string fileName in fileNames)
            {
                // A path is skipped when it is already present, has an unsupported extension, or
                // no longer exists, so earlier sources take precedence.
                if (!fontFiles.ContainsKey(fileName) && FontFileContainer.IsSupportedExtension(fileName) && System.IO.File.Exists(fileName))
                {
                    fontFiles.Add(fileName, new FileLocalFontFile(fileName));
                }
            }
        }
    }
}
