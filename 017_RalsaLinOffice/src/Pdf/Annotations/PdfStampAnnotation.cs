/*
 * Wraps a PDF dictionary as a stamp annotation, and its optional Name entry selects the stamp
 * icon. Create and the registered factory make new or wrapped instances, and Initialize writes the
 * Stamp type and the bounds. GetSize and GetSubject are static helpers that PdfStampAppearance
 * calls when the icon changes: one fits the bounds to the icon's proportions, the other makes a
 * readable subject from the icon's enum name. Cloning copies the raw Name entry.
 */
using System;
using System.Diagnostics;
using System.Text;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    /// <summary>
    /// Represents a PDF stamp annotation.
    /// </summary>
    internal sealed class PdfStampAnnotation : PdfMarkupAnnotation
    {

        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.Name, 413, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfStampAppearance appearance;
        #endregion
        #region Constructors

        /// <summary>
        /// Initialize both tags the dictionary as Stamp and sets the bounds, so the result is
        /// complete when it is returned.
        /// </summary>
        internal static PdfStampAnnotation Create(PdfRectangle bounds)
        {
            var annotation = new PdfStampAnnotation(PdfDictionary.Create());

            annotation.Initialize(bounds);

            return annotation;
        }

        /// <summary>
        /// Wraps an existing dictionary as a stamp without changing it.
        /// </summary>
        static PdfStampAnnotation()
            => PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary => new PdfStampAnnotation(dictionary)));

        private PdfStampAnnotation(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        #endregion

        #region Methods

        private protected override void Initialize(PdfRectangle bounds)
        {
            SetAnnotationType(PdfAnnotationType.Stamp);
            InitializeBounds(bounds);
        }


        #endregion

        #region Properties
        #endregion

        #region Public Methods

        #endregion

        #region Public Properties
        #endregion
        #region Internal Methods

        /// <summary>
        /// Always Stamp, whatever the dictionary contains.
        /// </summary>
        public override PdfAnnotationType AnnotationType => PdfAnnotationType.Stamp;

        public PdfStampAppearance Appearance => appearance ?? (appearance = new PdfStampAppearance(this));

        private protected override PdfAppearance AppearanceCore => Appearance;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfStampIcon Name
        {
            get
            {
                PdfStampIcon? name = PdfEnum.GetEnum<PdfStampIcon>(dictionary.GetValue<PdfName>(NameEntryInfo));

                // When GetEnum gives null, for example because the entry is absent, the icon is
                // reported as Draft.
                return name ?? PdfStampIcon.Draft;
            }
            // Custom stores the shared custom name, Draft stores null to match the getter's
            // default, and any other icon stores its enum name.
            set => dictionary[NameEntryInfo] = value == PdfStampIcon.Custom
                ? PdfAppearance.CustomName
                : (value == PdfStampIcon.Draft
                    ? null
                    : PdfEnum.GetName(value));
        }

        /// <summary>
        /// For a standard icon, scales the icon's own size to fit inside width by height while
        /// keeping its aspect ratio, and centers it on the loose axis by moving left or bottom
        /// through the ref parameters. Example: an icon of 200x60 in 100x100 bounds gives ratios
        /// 0.5 and about 1.67, so the size is 100x30 and bottom moves up by 35. If only one
        /// dimension is positive, the other follows from the aspect ratio with no shift; if neither
        /// is positive, the icon's own size is used.
        /// </summary>
        internal static PdfSize GetSize(ref double left, ref double bottom, double width, double height, PdfStampIcon icon)
        {
            PdfSize size;

            if (icon != PdfStampIcon.Custom)
            {
                var appearance = PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(icon));
                size = appearance;

                if (width > 0 && height > 0)
                {
                    double widthRatio = width / appearance.Width;
                    double heightRatio = height / appearance.Height;
                    if (widthRatio < heightRatio)
                    {
                        size = new PdfSize(width, widthRatio * appearance.Height);
                        bottom += (height - size.Height) / 2;
                    }
                    else if (heightRatio < widthRatio)
                    {
                        size = new PdfSize(heightRatio * appearance.Width, height);
                        left += (width - size.Width) / 2;
                    }
                    else
                    {
                        size = new PdfSize(width, height);
                    }
                }
                else if (width > 0)
                {
                    size = new PdfSize(width, (width / appearance.Width) * appearance.Height);
                }
                else if (height > 0)
                {
                    size = new PdfSize((height / appearance.Height) * appearance.Width, height);
                }
            }
            else
            {
                // A custom stamp has no size of its own, so both dimensions must be positive; the
                // negated test also rejects NaN.
                if (!(width > 0))
                    throw new ArgumentOutOfRangeException("width", width, Messages.ArgumentMustBeGreater(0));
                if (!(height > 0))
                    throw new ArgumentOutOfRangeException("height", height, Messages.ArgumentMustBeGreater(0));
                size = new PdfSize(width, height);
            }
            return size;
        }

        /// <summary>
        /// Strips a known prefix from the enum name and then puts a space before each later capital
        /// letter; DynamicConfidential becomes Confidential, and a remaining name such as AbCd
        /// would become Ab Cd.
        /// </summary>
        internal static string GetSubject(PdfStampIcon icon)
        {
            string subject = icon.ToString();

            if (subject.StartsWith("StandardBusiness", StringComparison.Ordinal))
                subject = subject.Substring(16);

            else if (subject.StartsWith("SignHere", StringComparison.Ordinal))
                subject = subject.Substring(8);

            else if (subject.StartsWith("Dynamic", StringComparison.Ordinal))
                subject = subject.Substring(7);

            // Scans from the second character so a leading capital alone does not start the
            // rebuild.
            bool doCamelCase = false;
            for (int i = 1; i < subject.Length; i++)
            {
                if (char.IsUpper(subject[i]))
                {
                    doCamelCase = true;
                    break;
                }
            }
            if (doCamelCase)
            {
                // The builder is borrowed from a cache and has to be handed back through
                // ReleaseAndToString.
                StringBuilder subjectBuilder = StringBuilderCache.Acquire();
                subjectBuilder.Append(subject[0]);
                for (int i = 1; i < subject.Length; i++)
                {
                    var letter = subject[i];
                    if (char.IsUpper(letter))
                        subjectBuilder.Append(' ');
                    subjectBuilder.Append(letter);
                }
                subject = StringBuilderCache.ReleaseAndToString(subjectBuilder);
            }
            return subject;
        }

        #endregion
        #region Private Methods

        /// <summary>
        /// Copies only the bounds; CloneMembers then brings over the Name entry.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);

        internal override void CloneMembers(PdfAnnotation source)
        {
            base.CloneMembers(source);
            CloneMembers((PdfStampAnnotation)source);
        }

        /// <summary>
        /// Copies the raw entry instead of going through the Name property, so an absent entry
        /// stays absent.
        /// </summary>
        private void CloneMembers(PdfStampAnnotation source)
            => dictionary[NameEntryInfo] = source.dictionary[NameEntryInfo];

        #endregion

    }
}
