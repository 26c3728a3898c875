/*
 * Models stamp annotations. The icon is stored in the dictionary's Name entry, and the appearance
 * object is created lazily. GetSize fits an icon's stock size into a requested box while keeping
 * its aspect ratio. GetSubject turns the icon's enum name into readable subject text, and the
 * appearance calls both when the icon changes. The static constructor registers a factory so
 * existing dictionaries can be wrapped as stamp annotations, and cloning copies the Name entry
 * after the base members.
 */
using System;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations {
    sealed class PdfStampAnnotation : PdfMarkupAnnotation {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo NameEntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfStampAppearance appearance;

        /// <summary>
        /// A new dictionary is wrapped first, and Initialize then writes the Stamp type and the
        /// bounds into it.
        /// </summary>
        internal static PdfStampAnnotation Create (PdfRectangle bounds) {
            var annotation = new PdfStampAnnotation(PdfDictionary.Create());
            annotation.Initialize(bounds);
            return annotation;
        }

        static PdfStampAnnotation () {
            NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.Name, 413, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

            // The factory lets the collection layer turn a loaded dictionary into a
            // PdfStampAnnotation.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfStampAnnotation(dictionary)));
        }

        PdfStampAnnotation(PdfDictionary dictionary) : base(dictionary) { }

        private protected override void Initialize (PdfRectangle bounds) {
            SetAnnotationType(PdfAnnotationType.Stamp);
            InitializeBounds(bounds);
        }

        public override PdfAnnotationType AnnotationType => PdfAnnotationType.Stamp;

        /// <summary>
        /// The appearance is created on first access and reused after that, so its cached fields
        /// such as the date live as long as this annotation object.
        /// </summary>
        public PdfStampAppearance Appearance => appearance ?? (appearance = new PdfStampAppearance(this));

        private protected override PdfAppearance AppearanceCore => Appearance;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfStampIcon Name {
            // A missing or unrecognized Name entry reads as Draft.
            get { return PdfEnum.GetEnum<PdfStampIcon>(dictionary.GetValue<PdfName>(NameEntryInfo)) ?? PdfStampIcon.Draft; }
            // Draft is written as PdfAppearance.CustomName instead of its own enum name; every
            // other icon uses its mapped name.
            set { dictionary[NameEntryInfo] = value switch {
                PdfStampIcon.Draft => PdfAppearance.CustomName,
                _ => PdfEnum.GetName<PdfStampIcon>(value)
            }; }
        }

        /// <summary>
        /// For a stock icon, the result scales the icon's stock size to fit a width-by-height box
        /// and centers it along the slack axis by moving left or bottom. For example, a 200x50 icon
        /// in a 100x100 box gives ratios 0.5 and 2, so the size becomes 100x25 and bottom rises by
        /// 37.5. With only a width or only a height, the other side follows the ratio, and with
        /// neither the stock size is returned unchanged. Draft has no stock size and needs both
        /// dimensions.
        /// </summary>
        internal static PdfSize GetSize (ref double left, ref double bottom, double width, double height, PdfStampIcon icon) {
            PdfSize size;

            if (icon != PdfStampIcon.Draft) {
                size = PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(icon));

                if (width > 0 && height > 0) {
                    var widthRatio = width / size.Width;
                    var heightRatio = height / size.Height;

                    if (widthRatio < heightRatio) {
                        size = new PdfSize(width, widthRatio * size.Height);
                        bottom += (height - size.Height) / 2;
                    }
                    else if (heightRatio < widthRatio) {
                        size = new PdfSize(heightRatio * size.Width, height);
                        left += (width - size.Width) / 2;
                    }
                    else
                        size = new PdfSize(width, height);
                }
                else if (width > 0)
                    size = new PdfSize(width, width / size.Width * size.Height);

                else if (height > 0)
                    size = new PdfSize(height / size.Height * size.Width, height);
            }
            else {
                // Writing the test as !(width > 0) also rejects NaN, not only zero and negative
                // values.
                if (!(width > 0)) throw new ArgumentOutOfRangeException(nameof(width), width, Messages.ArgumentMustBeGreater(0));
                if (!(height > 0)) throw new ArgumentOutOfRangeException(nameof(height), height, Messages.ArgumentMustBeGreater(0));

                size = new PdfSize(width, height);
            }

            return size;
        }

        /// <summary>
        /// At most one known prefix is stripped, and then a space goes before each later uppercase
        /// letter. "DynamicReviewed" becomes "Reviewed", and a remainder such as "AbCd" would
        /// become "Ab Cd".
        /// </summary>
        internal static string GetSubject (PdfStampIcon icon) {
            var subject = icon.ToString();

            if (subject.StartsWith("StandardBusiness", StringComparison.Ordinal))
                subject = subject.Substring("StandardBusiness".Length);
            else if (subject.StartsWith("SignHere", StringComparison.Ordinal))
                subject = subject.Substring("SignHere".Length);
            else if (subject.StartsWith("Dynamic", StringComparison.Ordinal))
                subject = subject.Substring("Dynamic".Length);

            // The scan starts at index 1 so a leading capital adds no space; when there is no
            // later capital, the string is returned without building a new one.
            var hasUpper = false;
            for (var i = 1; i < subject.Length; i++) {
                if (char.IsUpper(subject[i])) {
                    hasUpper = true;
                    break;
                }
            }

            // hasUpper can only be true when the string has at least two characters, so subject[0]
            // is never read from an empty string.
            if (hasUpper) {
                // The builder comes from a shared cache, and ReleaseAndToString hands it back
                // while producing the result.
                var builder = StringBuilderCache.Acquire(16);
                builder.Append(subject[0]);
                for (var i = 1; i < subject.Length; i++) {
                    var c = subject[i];
                    if (char.IsUpper(c))
                        builder.Append(' ').Append(c);
                    else
                        builder.Append(c);
                }

                subject = StringBuilderCache.ReleaseAndToString(builder);
            }

            return subject;
        }

        /// <summary>
        /// Cloning first makes a fresh stamp with the target bounds, and CloneMembers then copies
        /// the source's settings into it.
        /// </summary>
        internal override PdfAnnotation CreateClone (PdfRectangle bounds) => Create(bounds);

        internal override void CloneMembers (PdfAnnotation source) {
            base.CloneMembers(source);
            CloneMembers((PdfStampAnnotation)source);
        }

        void CloneMembers (PdfStampAnnotation source) {
            // The raw entry is copied instead of going through Name, so an unrecognized name is
            // kept instead of being normalized to Draft.
            dictionary[NameEntryInfo] = source.dictionary[NameEntryInfo];
        }
    }

}
