/*
 * Holds the parsed data of a composite font family: baseline, line spacing, family names,
 * typefaces and Unicode-range maps, together with the file it was read from. All values are passed
 * in through the internal constructor and exposed through get-only properties, so they are fixed
 * after construction. Saving always goes through CompositeFamilyFontSerializer, whichever
 * serializer created the instance.
 */
namespace RalsaLin.Drawing.Text.Fonts.CompositeFamily
{
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using RalsaLin.Drawing.Text.Fonts.CompositeFamily.IO;

    internal sealed class CompositeFamilyFont : Font
    {
        public double Baseline
        {
            get;
        }

        public double LineSpacing
        {
            get;
        }

        public LanguageSpecificStringDictionary FamilyNames
        {
            get;
        }

        public IList<CanonicalTypeface> FamilyTypefaces
        {
            get;
        }

        public IList<FontFamilyMap> FamilyMaps
        {
            get;
        }

        protected override RalsaLin.Drawing.Text.Fonts.IO.FontFile FileCore
        {
            get;
        }

        /// <summary>
        /// Stores each argument by reference as given, with no null checks or copies, so the lists
        /// stay shared with the caller.
        /// </summary>
        internal CompositeFamilyFont(double baseline, double lineSpacing, LanguageSpecificStringDictionary familyNames, IList<CanonicalTypeface> familyTypefaces, IList<FontFamilyMap> familyMaps, RalsaLin.Drawing.Text.Fonts.IO.FontFile file)
        {
            this.Baseline = baseline;
            this.LineSpacing = lineSpacing;
            this.FamilyNames = familyNames;
            this.FamilyTypefaces = familyTypefaces;
            this.FamilyMaps = familyMaps;
            this.FileCore = file;
        }

        public override FontFormat Format
        {
            get
            {
                // Reported even for instances built by the binary serializer, since that
                // serializer also produces this type.
                return FontFormat.CompositeFamily;
            }
        }

        [SuppressMessage("Microsoft.Usage", "CA2301:EmbeddableTypesInContainersRule", MessageId = "System.Object", Justification = "Stream providers are abstacts. They don't have to be marked with Serializable.")]
        public override void Save(Stream fileStream)
        {
            // Hands both the stream and this font to the serializer.
            CompositeFamilyFontSerializer.Serialize(fileStream, this);
        }
    }
}
