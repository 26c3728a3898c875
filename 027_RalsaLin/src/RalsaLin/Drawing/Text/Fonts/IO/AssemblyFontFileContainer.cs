/*
 * Exposes the font files shipped with one assembly, gathered from three sources in a fixed order:
 * loose content files named by associated-content attributes, entries in the assembly's ".g"
 * resource sets, and manifest embedded resources. The content files are resolved against the
 * application assembly's location. One lock guards lazy creation of the resource manager, the
 * localized and unlocalized resource sets, and a case-insensitive map from file paths and
 * directory prefixes to font files. When a path appears in more than one source, the earlier
 * source wins. GetFile answers from that map once it exists, and otherwise scans the sources in
 * the same order without building it.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Security;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace RalsaLin.Drawing.Text.Fonts.IO
{
    internal sealed class AssemblyFontFileContainer : FontFileContainer, IDisposable
    {
        /// <summary>
        /// Parent container; supplies the application assembly's name when this identifier is
        /// empty, and the location that content paths resolve against.
        /// </summary>
        private readonly PackApplicationFontFileContainer packApplicationFontFileContainer;

        /// <summary>
        /// Identifier placed in every URI built here and handed to each font file, so files can
        /// find their way back to this assembly.
        /// </summary>
        private readonly AssemblyIdentifier identifier;

        private readonly Assembly assembly;

        /// <summary>
        /// Single lock shared by every lazy initializer and by Dispose, so no two of them run at
        /// once.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly object lockObj = new object();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ResourceManager resourceManager;

        /// <summary>
        /// Either set may legitimately be null, so the flags below, not a null check, record
        /// whether each has been computed.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ResourceSet resourceSetLocalized, resourceSet;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isResourceSetLocalizedInitialized, isResourceSetInitialized;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Dictionary<string, List<FontFile>> fontDirectories;

        internal AssemblyFontFileContainer(
            PackApplicationFontFileContainer packApplicationFontFileContainer,
            AssemblyIdentifier identifier,
            Assembly assembly)
        {
            this.packApplicationFontFileContainer = packApplicationFontFileContainer;
            this.identifier = identifier;
            this.assembly = assembly;
        }

        /// <summary>
        /// An empty identifier (null Name) means the application assembly itself, so its name is
        /// used to form the resource base names.
        /// </summary>
        private string AssemblyPartialName =>
            identifier.Name ?? packApplicationFontFileContainer.ApplicationAssemblyIdentifier.Name;

        internal string AssemblyLocation => GetAssemblyLocation(assembly);

        internal ResourceManager ResourceManager
        {
            get
            {
                // Double-checked lock: the unlocked read skips locking once the manager exists,
                // and the second check stops two threads from both creating one.
                if (resourceManager == null)
                {
                    lock (lockObj)
                    {
                        if (resourceManager == null)
                        {
                            // Base name is "<name>.g", for example "MyApp.g", the compiled
                            // resource stream searched for font entries.
                            resourceManager = new ResourceManager($"{AssemblyPartialName}.g", assembly);
                        }
                    }
                }
                return resourceManager;
            }
        }

        private ResourceSet ResourceSetLocalized
        {
            get
            {
                // The flag is set only after the field is written, so a reader that sees true also
                // sees the final value, including null.
                if (isResourceSetLocalizedInitialized)
                {
                    return resourceSetLocalized;
                }
                lock (lockObj)
                {
                    if (!isResourceSetLocalizedInitialized)
                    {
                        CultureInfo neutralCultureInfo = GetNeutralResourcesLanguage(assembly);
                        // Asks for the set of the neutral resources language only, creating it if
                        // needed and not falling back to parent cultures. It stays null only if no
                        // culture is resolved.
                        resourceSetLocalized = neutralCultureInfo != null ? ResourceManager.GetResourceSet(neutralCultureInfo, true, false) : null;
                        isResourceSetLocalizedInitialized = true;
                    }
                }
                return resourceSetLocalized;
            }
        }

        internal ResourceSet ResourceSet
        {
            get
            {
                if (isResourceSetInitialized)
                {
                    return resourceSet;
                }
                lock (lockObj)
                {
                    if (!isResourceSetInitialized)
                    {
                        // Uses a separate manager for "<name>.unlocalizable.g" at the invariant
                        // culture. That manager is not kept, so Dispose reaches only the set.
                        resourceSet = new ResourceManager($"{AssemblyPartialName}.unlocalizable.g", assembly).GetResourceSet(CultureInfo.InvariantCulture, true, false);
                        isResourceSetInitialized = true;
                    }
                }
                return resourceSet;
            }
        }

        /// <summary>
        /// Each font is stored under two kinds of key: its full relative path, holding just that
        /// file, and its directory prefix (up to and including the last '/', or "" at the root),
        /// holding every file in that directory.
        /// </summary>
        private Dictionary<string, List<FontFile>> FontDirectories
        {
            get
            {
                if (fontDirectories == null)
                {
                    lock (lockObj)
                    {
                        if (fontDirectories == null)
                        {
                            var dictionary = new Dictionary<string, List<FontFile>>(StringComparer.OrdinalIgnoreCase);

                            foreach (string entry in GetRelativeContentFilePaths())
                            {
                                // Skipping names already present gives earlier sources priority.
                                // For example, "fonts/a.ttf" found as a content file hides a
                                // resource of the same name, whatever its case.
                                if (!IsSupportedExtension(entry) || dictionary.ContainsKey(entry))
                                {
                                    continue;
                                }

                                AddFontFileToFontDirectories(
                                    dictionary,
                                    entry,
                                    new PackApplicationContentFontFile(this.packApplicationFontFileContainer, this.identifier, entry));
                            }

                            // The bool in each entry records whether it came from the localized
                            // set, and it is passed on to the resource font file.
                            foreach (KeyValuePair<string, bool> entry in GetResourceEntries())
                            {
                                if (!IsSupportedExtension(entry.Key) || dictionary.ContainsKey(entry.Key))
                                {
                                    continue;
                                }

                                AddFontFileToFontDirectories(
                                    dictionary,
                                    entry.Key,
                                    new PackApplicationResourceFontFile(this.packApplicationFontFileContainer, this.identifier, entry.Key, entry.Value));
                            }

                            // The key is the normalized manifest name used as the path; the value
                            // is the raw manifest name later used to open the stream.
                            foreach (KeyValuePair<string, string> entry in GetManifestResourceEntries())
                            {
                                if (!IsSupportedExtension(entry.Key) || dictionary.ContainsKey(entry.Key))
                                {
                                    continue;
                                }

                                AddFontFileToFontDirectories(
                                    dictionary,
                                    entry.Key,
                                    new PackApplicationEmbeddedResourceFontFile(this.packApplicationFontFileContainer, this.identifier, entry.Value));
                            }

                            // Published only after it is fully filled, so an unlocked reader sees
                            // either null or the complete map.
                            fontDirectories = dictionary;
                        }
                    }
                }
                return fontDirectories;
            }
        }

        /// <summary>
        /// The path is a key such as "fonts/" or "fonts/a.ttf". An unknown path still yields a
        /// directory with its URI, just with an empty file list.
        /// </summary>
        internal override FontDirectory GetFiles(string path)
        {
            List<FontFile> fileList;
            return new FontDirectory(
                FontUriHelper.CreatePackApplicationUri(identifier.ToPartComponent(path)),
                FontDirectories.TryGetValue(path, out fileList) ? fileList : Empty<FontFile>.List);
        }

        internal override FontFile GetFile(string path)
        {
            if (!IsSupportedExtension(path))
            {
                return null;
            }
            // A key holding more than one file yields null, so only a single-file entry is
            // returned.
            if (fontDirectories != null)
            {
                return fontDirectories.TryGetValue(path, out List<FontFile> list) && list.Count == 1 ? list[0] : null;
            }
            // Before the map exists, the sources are scanned directly in the same order as the map
            // is built, so the first match agrees with what the map would hold.
            StringComparer ordinalIgnoreCase = StringComparer.OrdinalIgnoreCase;
            foreach (string entry in GetRelativeContentFilePaths())
            {
                if (ordinalIgnoreCase.Equals(entry, path))
                {
                    return new PackApplicationContentFontFile(this.packApplicationFontFileContainer, this.identifier, entry);
                }
            }
            foreach (KeyValuePair<string, bool> entry in GetResourceEntries())
            {
                if (ordinalIgnoreCase.Equals(entry.Key, path))
                {
                    return new PackApplicationResourceFontFile(this.packApplicationFontFileContainer, this.identifier, entry.Key, entry.Value);
                }
            }
            foreach (KeyValuePair<string, string> entry in GetManifestResourceEntries())
            {
                if (ordinalIgnoreCase.Equals(entry.Key, path))
                {
                    return new PackApplicationEmbeddedResourceFontFile(this.packApplicationFontFileContainer, this.identifier, entry.Value);
                }
            }
            return null;
        }

        /// <summary>
        /// Takes the raw manifest name, not the normalized path used as a map key.
        /// </summary>
        internal Stream GetEmbeddedResourceStream(string manifestResourceName) => assembly.GetManifestResourceStream(manifestResourceName);

        /// <summary>
        /// Resolves against the application assembly's location but reads the attributes of this
        /// container's assembly. A missing location or a SecurityException yields no paths at all.
        /// </summary>
        private IEnumerable<string> GetRelativeContentFilePaths()
        {
            Uri uri;
            try
            {
                string assemblyLocation = this.packApplicationFontFileContainer.ApplicationAssemblyFontFileContainer.AssemblyLocation;
                if (string.IsNullOrEmpty(assemblyLocation))
                {
                    yield break;
                }
                uri = new Uri(assemblyLocation);
            }
            catch (SecurityException)
            {
                yield break;
            }
            Attribute[] attributes = Attribute.GetCustomAttributes(assembly);
            foreach (Attribute attribute in attributes)
            {
                string attrRelativeContentFilePath = GetRelativeContentFilePath(attribute);
                if (attrRelativeContentFilePath == null)
                {
                    continue;
                }
                string path = new Uri(uri, attrRelativeContentFilePath).LocalPath;
                if (File.Exists(path))
                {
                    yield return attrRelativeContentFilePath;
                    continue;
                }
                if (!Directory.Exists(path))
                {
                    continue;
                }
                // A directory contributes only its top-level files, each as the attribute path
                // plus the file name. For example, "fonts/" and "a.ttf" give "fonts/a.ttf".
                string[] files = Directory.GetFiles(path);
                for (int i = 0; i < files.Length; i++)
                {
                    string file = files[i];
                    yield return attrRelativeContentFilePath + System.IO.Path.GetFileName(file);
                }
            }
        }

        /// <summary>
        /// Localized entries come first, so they win over unlocalized ones with the same key. Keys
        /// that are not strings are skipped.
        /// </summary>
        private IEnumerable<KeyValuePair<string, bool>> GetResourceEntries()
        {
            ResourceSet localizedSet = ResourceSetLocalized;
            if (localizedSet != null)
            {
                foreach (DictionaryEntry current in localizedSet)
                {
                    if (current.Key is string key)
                    {
                        yield return new KeyValuePair<string, bool>(key, true);
                    }
                }
            }
            ResourceSet unlocalizedSet = ResourceSet;
            if (unlocalizedSet != null)
            {
                foreach (DictionaryEntry current in unlocalizedSet)
                {
                    if (current.Key is string key)
                    {
                        yield return new KeyValuePair<string, bool>(key, false);
                    }
                }
            }
        }

        private IEnumerable<KeyValuePair<string, string>> GetManifestResourceEntries()
        {
            string assemblyPartialName = AssemblyPartialName;
            string[] manifestResourceNames = assembly.GetManifestResourceNames();
            for (int i = 0; i < manifestResourceNames.Length; i++)
            {
                string manifestResourceName = manifestResourceNames[i];
                yield return new KeyValuePair<string, string>(PackApplicationEmbeddedResourceFontFile.NormalizeManifestResourceName(manifestResourceName, assemblyPartialName), manifestResourceName);
            }
        }

        /// <summary>
        /// For "fonts/a.ttf" the file joins the list under "fonts/" and gets its own entry. For
        /// "a.ttf" the directory key is "". Dictionary.Add throws on a duplicate name, which is why
        /// every caller checks ContainsKey first.
        /// </summary>
        private static void AddFontFileToFontDirectories(
            Dictionary<string, List<FontFile>> dictionary,
            string name,
            PackApplicationFontFile fontFile)
        {
            int num = name.LastIndexOf('/');
            string key = (num == -1) ? string.Empty : name.Substring(0, num + 1);
            if (!dictionary.TryGetValue(key, out List<FontFile> list))
            {
                dictionary.Add(key, list = new List<FontFile>(1));
            }
            list.Add(fontFile);
            dictionary.Add(name, new List<FontFile>(1) { fontFile });
        }

        /// <summary>
        /// Tries three routes in turn: the attribute type itself, the WPF interop helper, and then,
        /// by reflection, any attribute whose type has the same name and a string
        /// RelativeContentFilePath property. A SecurityException yields null.
        /// </summary>
        private static string GetRelativeContentFilePath(Attribute attribute)
        {
            if (attribute is AssemblyAssociatedContentFileAttribute value)
            {
                return value.RelativeContentFilePath;
            }
            if (WpfInterop.HasWpf && WpfInterop.TryGetRelativeContentFilePath(attribute, out string relativeContentFilePath))
            {
                return relativeContentFilePath;
            }
            try
            {
                Type type = attribute.GetType();
                if (type.Name == "AssemblyAssociatedContentFileAttribute")
                {
                    var pi = type.GetProperty("RelativeContentFilePath");
                    if (pi != null && pi.PropertyType == typeof(string))
                    {
                        return (string)pi.GetValue(attribute);
                    }
                }
            }
            catch (SecurityException)
            {
                return null;
            }
            return null;
        }

        /// <summary>
        /// When CodeBase throws a NotSupportedException whose message mentions CodeBase, the first
        /// command-line argument, turned into a URI string, stands in for the location.
        /// </summary>
        internal static string GetAssemblyLocation(Assembly assembly)
        {
            try
            {
                return assembly.CodeBase;
            }
            catch (NotSupportedException ex) when (ex.Message.Contains("CodeBase"))
            {
                return new Uri(Environment.GetCommandLineArgs()[0]).ToString();
            }
        }

        /// <summary>
        /// An assembly without the attribute is treated as neutral at the invariant culture.
        /// </summary>
        private static CultureInfo GetNeutralResourcesLanguage(Assembly assembly)
        {
            if (!(Attribute.GetCustomAttribute(assembly, typeof(NeutralResourcesLanguageAttribute)) is NeutralResourcesLanguageAttribute neutralResourcesLanguageAttribute))
            {
                return CultureInfo.InvariantCulture;
            }
            return CultureInfoProvider.GetCultureInfo(neutralResourcesLanguageAttribute.CultureName);
        }

        /// <summary>
        /// Held under the lock so it cannot interleave with a lazy initializer. The localized set
        /// is not closed here.
        /// </summary>
        void IDisposable.Dispose()
        {
            lock (lockObj)
            {
                resourceManager?.ReleaseAllResources();
                resourceSet?.Close();
            }
        }
    }
}
