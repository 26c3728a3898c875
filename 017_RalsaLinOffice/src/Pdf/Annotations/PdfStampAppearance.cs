/*
 * Manages a stamp annotation's appearance: which icon it shows, its color and opacity, and for
 * dynamic stamps the text they print. Changing the icon also rewrites the annotation's Name,
 * Subject and bounds. The date, name and organization settings are held only in fields of this
 * object; each setter calls OnChanged only when the current icon prints that value. UpdateCore
 * either takes a stock appearance from PdfAppearanceNames or rewrites the text inside a dynamic
 * stamp's nested form. The entireAppearanceChanged flag decides whether the whole appearance is
 * cleared and installed again, with opacity applied, or just edited in place.
 */
using System;
using System.Linq;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Marked;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal sealed class PdfStampAppearance : PdfAppearance
    {

        #region Fields

        /// <summary>
        /// Standard .NET custom format: hour without a leading zero, minutes, AM/PM designator,
        /// abbreviated month, two-digit day and four-digit year.
        /// </summary>
        private const string defaultDateFormat = "h:mm tt, MMM dd, yyyy";

        /// <summary>
        /// {0} receives the name and {1} the date string.
        /// </summary>
        private const string defaultNameAndDateLabelFormat = "By {0} at {1}";

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfStampAnnotation annotation;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private DateTimeOffset? date;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private IFormatProvider dateFormatProvider;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string dateFormat;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string name;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string nameAndDateLabelFormat;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string organizationName;

        /// <summary>
        /// Set when the icon, color or opacity changes, or when no appearance exists yet.
        /// UpdateCore then clears and replaces the whole appearance, and resets the flag once the
        /// new one is installed.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private bool entireAppearanceChanged;

        #endregion

        #region Constructors

        internal PdfStampAppearance(PdfStampAnnotation annotation)
            : base(annotation.Dictionary)
            => this.annotation = annotation;

        #endregion

        #region Methods
        #endregion

        #region Properties

        #endregion

        #region Public Methods
        #endregion

        #region Public Properties

        public PdfStampIcon Icon
        {
            get => annotation.Name;
            internal set
            {
                // Setting the same icon again does nothing, so the bounds are not refitted.
                if (value != Icon)
                {
                    annotation.Name = value;
                    annotation.Subject = PdfStampAnnotation.GetSubject(value);
                    PdfRectangle currentBounds = annotation.Bounds;
                    double left = currentBounds.Left;
                    double bottom = currentBounds.Bottom;
                    double width = currentBounds.Width;
                    double height = currentBounds.Height;
                    // Refits the bounds to the new icon's proportions; GetSize may move left or
                    // bottom to keep the stamp centered in the old box.
                    var newSize = PdfStampAnnotation.GetSize(ref left, ref bottom, width, height, value);
                    annotation.Bounds = PdfRectangle.Create(left, bottom, newSize);
                    entireAppearanceChanged = true;
                    OnChanged();
                }
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfColor? Color
        {
            get => ColorCore;
            set
            {
                // Only an actual change marks the whole appearance for rebuilding.
                if (value != ColorCore)
                {
                    entireAppearanceChanged = true;
                    ColorCore = value;
                }
            }
        }

        public double Opacity
        {
            get => StrokeOpacityCore;
            set
            {
                // Opacity is baked in only when the whole appearance is installed, so a change has
                // to force a full rebuild.
                if (value != StrokeOpacityCore)
                {
                    entireAppearanceChanged = true;
                    StrokeOpacityCore = value;
                }
            }
        }

        public DateTimeOffset? Date
        {
            get => date;
            set
            {
                if (value != date)
                {
                    // Only these four icons print a date, so changes under other icons are stored
                    // without notifying.
                    switch (Icon)
                    {
                        case PdfStampIcon.DynamicRevised:
                        case PdfStampIcon.DynamicReviewed:
                        case PdfStampIcon.DynamicReceived:
                        case PdfStampIcon.DynamicApproved:
                            OnChanged();
                            break;
                    }
                    date = value;
                }
            }
        }

        public string DateFormat
        {
            get => dateFormat;
            set
            {
                // Matters only for the four icons that print a date.
                if (dateFormat != value)
                {
                    switch (Icon)
                    {
                        case PdfStampIcon.DynamicRevised:
                        case PdfStampIcon.DynamicReviewed:
                        case PdfStampIcon.DynamicReceived:
                        case PdfStampIcon.DynamicApproved:
                            OnChanged();
                            break;
                    }
                    dateFormat = value;
                }
            }
        }

        public IFormatProvider DateFormatProvider
        {
            get => dateFormatProvider;
            set
            {
                // Also used as the culture for string.Format in NameAndDateLabelString.
                if (dateFormatProvider != value)
                {
                    switch (Icon)
                    {
                        case PdfStampIcon.DynamicRevised:
                        case PdfStampIcon.DynamicReviewed:
                        case PdfStampIcon.DynamicReceived:
                        case PdfStampIcon.DynamicApproved:
                            OnChanged();
                            break;
                    }
                    dateFormatProvider = value;
                }
            }
        }

        public string Name
        {
            get => name;
            set
            {
                if (name != value)
                {
                    // DynamicRevised prints the date alone, so only these three icons show the
                    // name.
                    switch (Icon)
                    {
                        case PdfStampIcon.DynamicReviewed:
                        case PdfStampIcon.DynamicReceived:
                        case PdfStampIcon.DynamicApproved:
                            OnChanged();
                            break;
                    }
                    name = value;
                }
            }
        }

        public string NameAndDateLabelFormat
        {
            get => nameAndDateLabelFormat;
            set
            {
                if (nameAndDateLabelFormat != value)
                {
                    switch (Icon)
                    {
                        case PdfStampIcon.DynamicReviewed:
                        case PdfStampIcon.DynamicReceived:
                        case PdfStampIcon.DynamicApproved:
                            OnChanged();
                            break;
                    }
                    nameAndDateLabelFormat = value;
                }
            }
        }

        public string OrganizationName
        {
            get => organizationName;
            set
            {
                if (organizationName != value)
                {
                    // Only the Confidential stamp prints the organization name.
                    if (Icon == PdfStampIcon.DynamicConfidential)
                        OnChanged();

                    organizationName = value;
                }
            }
        }

        #endregion
        #region Private Methods

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string DateString => (date ?? DateTimeOffset.Now).ToString(dateFormat ?? defaultDateFormat, dateFormatProvider);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string NameAndDateLabelString => string.Format(dateFormatProvider, nameAndDateLabelFormat ?? defaultNameAndDateLabelFormat, name ?? string.Empty, DateString);

        private protected override void UpdateCore()
        {
            // Custom icons, and appearances with no document, are left unchanged.
            var icon = Icon;
            var doc = Document;
            if (icon != PdfStampIcon.Custom && doc != null)
            {
                // On a full change the old appearance is removed first; otherwise the flag is set
                // when no appearance exists, so the first update still installs one.
                if (entireAppearanceChanged)
                    Clear();
                else
                    entireAppearanceChanged = Get() == null;

                PdfForm appearance = null;
                var appearanceName = PdfAppearanceNames.ToName(icon);

                // A dynamic stamp reuses its current appearance and edits only its text; when
                // there is none, it fetches an uncached copy, because that copy is about to be
                // modified.
                if (PdfAppearanceNames.IsDynamicStamp(appearanceName))
                {
                    // Variable content updating.
                    appearance = Get();
                    if (appearance == null)
                        appearance = PdfAppearanceNames.GetAppearance(appearanceName, doc, trigger: PdfAppearanceTrigger.Normal, cache: false);
                    // Single throws InvalidOperationException unless the appearance resources hold
                    // exactly one external object, which is the nested form that carries the text.
                    SetDynamicContent((PdfForm)appearance.Resources.ExternalObjects.Single());
                }
                else
                    // Static content updating.
                    appearance = PdfAppearanceNames.GetAppearance(appearanceName, doc, trigger: PdfAppearanceTrigger.Normal, cache: true);

                // Without a full change, the in-place edit of the dynamic form is enough, and
                // nothing is installed again.
                if (entireAppearanceChanged)
                {
                    double opacity = Opacity;
                    if (opacity != 1)
                        appearance = PdfAppearanceNames.ToTransparentAppearance(appearance, opacity);

                    Set(appearance);
                    entireAppearanceChanged = false;
                }
            }
        }

        /// <summary>
        /// Rewrites the nested form's content: a marked-content section tagged as variable text
        /// encloses a group, and the clip and text are then added to that group. Elements are
        /// cleared first, so each call replaces the previous text instead of adding to it.
        /// </summary>
        private void SetDynamicContent(PdfForm form)
        {
            var ct = form.Content;
            ct.BeginEdit();

            // * Fixed
            ct.Elements.Clear();
            var marked = ct.Elements.AddMark(PdfContentMarkType.Start);
            marked.tag = new PdfContentMarkTag(PdfVariableTextAppearance.TxMarkedContentTag);
            // *** Begin Marked Content
            var ctn = ct.Elements.AddGroup();
            ct.Elements.AddMark(PdfContentMarkType.End);
            // *** End Marked Content
            PdfRectangle formBox = form.BoundingBox;
            double boxLeft = formBox.Left;
            double boxBottom = formBox.Bottom;
            double boxWidth = formBox.Width;
            double boxHeight = formBox.Height;
            // Insets the clip by 1 unit on each side when the box is large enough; a 150x40 box at
            // the origin clips to (1,1,148,38). Smaller boxes get no clip and are used unchanged.
            if (boxWidth > 2 && boxHeight > 2)
            {
                boxLeft += 1;
                boxBottom += 1;
                boxWidth -= 2;
                boxHeight -= 2;
                ctn.Elements.AddPath().AddRectangle(boxLeft, boxBottom, boxWidth, boxHeight).ClipIsApplied = true;
            }

            // * Variable
            using (var formattedText = CreateDynamicFormattedText())
            {
                if (formattedText != null)
                {
                    // Uniform scale to fit the box; text of 200x20 in a 148x38 box gives min(0.74,
                    // 1.9) = 0.74. A zero text dimension counts as ratio 1, and the text is placed
                    // at the box's bottom-left corner.
                    double textScale = (boxWidth > 0 && boxHeight > 0)
                        ? Math.Min(formattedText.Width != 0 ? boxWidth / formattedText.Width : 1, formattedText.Height != 0 ? boxHeight / formattedText.Height : 1)
                        : 1;
                    ctn.DrawText(formattedText, new PdfMatrix(textScale, 0, 0, textScale, boxLeft, boxBottom));
                }
            }

            ct.EndEdit();
        }

        /// <summary>
        /// Picks the text color and content for the current icon; returns null, so nothing is
        /// drawn, when the icon is not dynamic or the text is empty.
        /// </summary>
        private PdfFormattedText CreateDynamicFormattedText()
        {
            PdfColor color;
            string text;
            switch (Icon)
            {
                case PdfStampIcon.DynamicRevised:
                    color = PdfColor.FromRgb(0.089996, 0.149994, 0.389999);
                    text = DateString;
                    break;
                case PdfStampIcon.DynamicReviewed:
                    color = PdfColor.FromRgb(0.089996, 0.149994, 0.389999);
                    text = NameAndDateLabelString;
                    break;
                case PdfStampIcon.DynamicReceived:
                    color = PdfColor.FromRgb(0.089996, 0.149994, 0.389999);
                    text = NameAndDateLabelString;
                    break;
                case PdfStampIcon.DynamicApproved:
                    color = PdfColor.FromRgb(0.25, 0.410004, 0.110001);
                    text = NameAndDateLabelString;
                    break;
                case PdfStampIcon.DynamicConfidential:
                    color = PdfColor.FromRgb(0.570007, 0.059998, 0.020004);
                    // A null organization becomes empty, and then no text is produced.
                    text = organizationName ?? string.Empty;
                    break;
                default:
                    color = default;
                    text = null;
                    break;
            }

            if (!string.IsNullOrEmpty(text))
            {
                // Every dynamic stamp uses bold oblique Helvetica; only the color and the text
                // differ.
                var font = new PdfFontFace(new PdfFontFamily("Helvetica"), PdfFontStyle.Oblique, PdfFontWeight.Bold, PdfFontStretch.Normal);
                var formattedText = new PdfFormattedText()
                {
                    FontFace = font,
                    Color = color
                };
                formattedText.Append(text);
                return formattedText;
            }
            return null;
        }

        #endregion

    }
}
