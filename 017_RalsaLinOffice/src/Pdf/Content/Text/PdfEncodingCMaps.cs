/*
 * Supplies encoding CMaps from three sources: predefined names, embedded CMap streams and the
 * built-in character collection table. The collections come from attributes on the predefined-name
 * enum, parsed once into a static dictionary. Predefined CMaps are parsed from manifest resources
 * on first request and cached in an array indexed by the enum value. The two Identity names are
 * the exception and map to shared instances without parsing. Embedded streams are parsed with the
 * stream's UseCMap CMap as the base.
 */
using RalsaLin.Office.Compression;
using RalsaLin.Office.Pdf.Content.Text.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Threading;

namespace RalsaLin.Office.Pdf.Content.Text
{
    // 9.7 CMap Mapping
    internal static class PdfEncodingCMaps
    {
        // 9.7.3 CMap Mapping
        // Table 120 – Built-in Character Collections {#Upper cc}{_cc_}
        private static IDictionary<PdfPredefinedEncodingCMapName, PdfCIDSystemInfo[]> CreateCharacterCollections()
        {
            // Shares one PdfCIDSystemInfo object across every enum member that lists the same
            // collection string. Null strings remain null entries.
            var cache = new Dictionary<String, PdfCIDSystemInfo>();

            return EnumHelper.GetCustomAttribute<PdfPredefinedEncodingCMapName, PdfCharacterCollectionAttribute>()
                .Where(entry => entry.Key != PdfPredefinedEncodingCMapName.Unknown)
                .ToDictionary(
                    entry => entry.Key,
                    entry => entry.Value.CharacterCollections
                        .Select(str => str == null
                            ? null
                            : cache.TryGetValue(str, out var result) ? result : cache[str] = ParseCharacterCollection(str))
                        .ToArray());
        }
        private static readonly IDictionary<PdfPredefinedEncodingCMapName, PdfCIDSystemInfo[]>
            characterCollections = CreateCharacterCollections();

        /// <summary>
        /// Splits on the first and last dash, so an ordering may contain dashes. For example,
        /// "Adobe-Japan1-4" gives registry "Adobe", ordering "Japan1" and supplement 4.
        /// </summary>
        private static PdfCIDSystemInfo ParseCharacterCollection(String value)
        {
            var firstDash = value.IndexOf('-');
            var secondDash = value.LastIndexOf('-');

            return PdfCIDSystemInfo.Create(
                value.Substring(0, firstDash),
                value.Substring(firstDash + 1, secondDash - (firstDash + 1)),
                Int32.Parse(
                    value.Substring(secondDash + 1),
                    NumberStyles.Integer,
                    NumberFormatInfo.InvariantInfo));
        }

        public static PdfCIDSystemInfo GetCharacterCollection(
            this PdfPredefinedEncodingCMapName name, PdfVersion version = PdfVersion.PDF_1_5)
        {
            // Clamps the version's integer value to the range 12 to 15 and subtracts 12, giving
            // index 0 to 3. A value of 10 gives index 0, and 17 gives index 3. Names with no
            // entry, such as Unknown, return null.
            return characterCollections.TryGetValue(name, out var result)
                ? result[Math.Min(Math.Max((Int32)version, 12), 15) - 12]
                : null;
        }

        /// <summary>
        /// Sized by the enum's member count and indexed by its integer values.
        /// </summary>
        private static readonly PdfEncodingCMap[] predefinedCMaps = new PdfEncodingCMap[EnumHelper.GetLength<PdfPredefinedEncodingCMapName>()];

        public static PdfEncodingCMap GetCMap(this PdfPredefinedEncodingCMapName name)
        {
            if (name == PdfPredefinedEncodingCMapName.Unknown)
            {
                return null;
            }

            var result = predefinedCMaps[(Int32)name];
            if (result == null)
            {
                // Concurrent first calls may each read the CMap. Each caller returns its own
                // result, and the last write stays in the cache.
                Interlocked.Exchange(
                    ref predefinedCMaps[(Int32)name],
                    result = ReadPredefinedCMap(name));
            }

            return result;
        }

        public static PdfEncodingCMap FromNameOrStream(PdfBasicObject nameOrStream)
        {
            if (nameOrStream == null)
            {
                return null;
            }

            switch (nameOrStream.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    return PdfEnum.GetEnum<PdfPredefinedEncodingCMapName>((PdfName)nameOrStream).Value.GetCMap();
                case PdfBasicObjectType.Stream:
                    // Reuses the PdfEmbeddedCMap attached to the stream's dictionary, so a stream
                    // is interpreted through a single wrapper.
                    return ((PdfStream)nameOrStream).Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().EncodingCMap;
                default:
                    return null;
            }
        }

        public static PdfEncodingCMap ReadEmbeddedCMap(
            PdfStream stream,
            PdfFileObjectCollection fileObjects)
        {
            PdfEncodingCMap result;
            using (var memoryStream = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                // The stream's UseCMap CMap becomes the parent for lookups in the parsed result.
                using (var reader = new PdfEncodingCMapReader(
                    memoryStream,
                    stream.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().UseEncodingCMap,
                    fileObjects))
                {
                    result = reader.Read();
                }
            }

            return result;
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
                    // Reads a built-in CMap from the assembly's resources, passing no parent CMap
                    // and no file objects.
                    using (var reader = new PdfEncodingCMapReader(Compression.EnumHelper.GetManifestResourceStream(name), null, null))
                    {
                        return reader.Read();
                    }
            }
        }
    }
}
