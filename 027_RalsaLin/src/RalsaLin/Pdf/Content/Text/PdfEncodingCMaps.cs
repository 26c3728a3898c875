/*
 * Resolves predefined and embedded encoding CMaps, and the character collection that each
 * predefined CMap belongs to. Character collections come from attributes on the predefined-name
 * enum. They are parsed once when the type initialises and shared between names through a string
 * cache. Predefined CMaps load lazily into an array indexed by enum value. The two identity CMaps
 * are built-in instances, and the rest are read from manifest resources by PdfEncodingCMapReader.
 * Embedded CMaps are read from a decoded stream, with any parent CMap taken from the stream's
 * attached PdfEmbeddedCMap.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using RalsaLin.Compression;
using RalsaLin.Pdf.Content.Text.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Content.Text
{
    internal static class PdfEncodingCMaps
    {
        private static readonly IDictionary<PdfPredefinedEncodingCMapName, PdfCIDSystemInfo[]> characterCollections = CreateCharacterCollections();
        /// <summary>
        /// The slot for a name is (int)name, so every enum value used must be below the enum's
        /// length. A null slot means that CMap has not been loaded yet.
        /// </summary>
        private static readonly PdfEncodingCMap[] predefinedCMaps = new PdfEncodingCMap[EnumHelper.GetLength<PdfPredefinedEncodingCMapName>()];

        private static IDictionary<PdfPredefinedEncodingCMapName, PdfCIDSystemInfo[]> CreateCharacterCollections()
        {
            Dictionary<string, PdfCIDSystemInfo> cache = new Dictionary<string, PdfCIDSystemInfo>();
            // None is left out, so GetCharacterCollection returns null for it. Each attribute
            // string becomes one array entry. Null strings stay null, and equal strings share a
            // single parsed PdfCIDSystemInfo through the cache.
            return EnumHelper.GetCustomAttribute<PdfPredefinedEncodingCMapName, PdfCharacterCollectionAttribute>().Where(entry => entry.Key != PdfPredefinedEncodingCMapName.None)
                .ToDictionary(entry => entry.Key, entry => entry.Value.CharacterCollections.Select(str =>
                    {
                        if (str == null)
                            return null;

                        PdfCIDSystemInfo result;
                        if (!cache.TryGetValue(str, out result))
                            return cache[str] = ParseCharacterCollection(str);

                        return result;
                    }).ToArray());
        }

        private static PdfCIDSystemInfo ParseCharacterCollection(string value)
        {
            // The text is split at the first and last hyphen, so "Reg-Ord-Part-3" gives registry
            // "Reg", ordering "Ord-Part" and supplement 3. With fewer than two hyphens the
            // Substring calls throw.
            int indexOfSeparator = value.IndexOf('-');
            int lastIndexOfSeparator = value.LastIndexOf('-');
            return PdfCIDSystemInfo.Create
                (value.Substring(0, indexOfSeparator),
                  value.Substring(indexOfSeparator + 1, lastIndexOfSeparator - indexOfSeparator - 1),
                  int.Parse(value.Substring(lastIndexOfSeparator + 1), NumberStyles.Integer, NumberFormatInfo.InvariantInfo));
        }

        public static PdfCIDSystemInfo GetCharacterCollection(this PdfPredefinedEncodingCMapName name, PdfVersion version = PdfVersion.PDF_1_5)
        {
            PdfCIDSystemInfo[] value;
            // The version is clamped to PDF_1_2..PDF_1_5 and then offset by PDF_1_2. So PDF_1_0
            // uses the PDF_1_2 slot and PDF_1_7 uses the PDF_1_5 slot.
            return characterCollections.TryGetValue(name, out value) ? value[Math.Min(Math.Max((int)version, (int)PdfVersion.PDF_1_2), (int)PdfVersion.PDF_1_5) - (int)PdfVersion.PDF_1_2] : null;
        }

        public static PdfEncodingCMap GetCMap(this PdfPredefinedEncodingCMapName name)
        {
            if (name == PdfPredefinedEncodingCMapName.None)
                return null;

            PdfEncodingCMap result = predefinedCMaps[(int)name];
            // If two threads miss at once, both read the CMap and the last Exchange wins. Each
            // caller still returns the instance it read itself.
            if (result == null)
                Interlocked.Exchange(ref predefinedCMaps[(int)name], result = ReadPredefinedCMap(name));

            return result;
        }

        public static PdfEncodingCMap FromNameOrStream(PdfBasicObject nameOrStream)
        {
            if (nameOrStream != null)
            {
                switch (nameOrStream.ObjectType)
                {
                    case PdfBasicObjectType.Name:
                        // .Value throws when the name is not a predefined CMap name, because
                        // GetEnum then returns null.
                        return GetCMap(PdfEnum.GetEnum<PdfPredefinedEncodingCMapName>((PdfName)nameOrStream).Value);

                    case PdfBasicObjectType.Stream:
                        // The as-cast yields null when the attached object's CMap is not an
                        // encoding CMap.
                        return ((PdfStream)nameOrStream).Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().EncodingCMap as PdfEncodingCMap;
                }
            }

            return null;
        }

        public static PdfEncodingCMap ReadEmbeddedCMap(PdfStream stream, PdfFileObjectCollection fileObjects)
        {
            // The decoded data is parsed with the parent CMap from UseEncodingCMap and the file
            // objects passed in, and both streams are disposed after Read.
            using (Stream cmap = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            using (PdfEncodingCMapReader reader = new PdfEncodingCMapReader(cmap, stream.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().UseEncodingCMap as PdfEncodingCMap, fileObjects))
                return reader.Read();
        }

        private static PdfEncodingCMap ReadPredefinedCMap(PdfPredefinedEncodingCMapName name)
        {
            switch (name)
            {
                case PdfPredefinedEncodingCMapName.Identity_H:
                    return PdfIdentityEncodingCMap.Horizontal;

                case PdfPredefinedEncodingCMapName.Identity_V:
                    return PdfIdentityEncodingCMap.Vertical;

                default:
                    // Resource CMaps are read with no parent CMap and no file objects.
                    using (PdfEncodingCMapReader reader = new PdfEncodingCMapReader(RalsaLin.Compression.EnumHelper.GetManifestResourceStream(name), null, null))
                        return reader.Read();
            }
        }
    }
}
