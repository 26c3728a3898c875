/*
 * Produces and tracks the appearance of stamp annotations. Setting Icon rewrites the annotation's
 * Name, Subject and bounds. Changing Icon, Color or Opacity sets entireAppearanceChanged so the
 * next UpdateCore rebuilds from scratch. The date, name and organization properties ask for a
 * refresh only when the current icon is a dynamic stamp that shows them. UpdateCore takes the
 * stock form for the icon, and for dynamic stamps it rewrites the single inner form with text from
 * CreateDynamicFormattedText, scaled to fit. Draft icons and annotations without a document get no
 * generated appearance.
 */
using System;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Forms;

namespace RalsaLin.Pdf.Annotations {
    sealed class PdfStampAppearance : PdfAppearance {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        const string defaultDateFormat = "h:mm tt, MMM dd, yyyy";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        const string defaultNameAndDateLabelFormat = "By {0} at {1}";

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfStampAnnotation annotation;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        DateTimeOffset? date;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IFormatProvider dateFormatProvider;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string dateFormat;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string name;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string nameAndDateLabelFormat;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string organizationName;
        /// <summary>
        /// Set by Icon, Color and Opacity changes, or when no form is stored yet. UpdateCore clears
        /// it after storing a rebuilt form.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool entireAppearanceChanged;

        internal PdfStampAppearance (PdfStampAnnotation annotation) : base(annotation.Dictionary)
            => this.annotation = annotation;

        /// <summary>
        /// Only stock sizes are known here, so the setter is internal. A change resizes the
        /// annotation through GetSize, using the current width and height as the box to fit into,
        /// and replaces Subject with the derived text.
        /// </summary>
        public PdfStampIcon Icon { get { return annotation.Name; }
            internal set {
                if (value != Icon) {
                    annotation.Name = value;
                    annotation.Subject = PdfStampAnnotation.GetSubject(value);

                    var prevBounds = annotation.Bounds;
                    var left = prevBounds.Left;
                    var bottom = prevBounds.Bottom;
                    var width = prevBounds.Width;
                    var size = PdfStampAnnotation.GetSize(ref left, ref bottom, width, prevBounds.Height, value);
                    annotation.Bounds = PdfRectangle.Create(left, bottom, size);

                    entireAppearanceChanged = true;
                    OnChanged();
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfColor? Color { get { return ColorCore; }
            set {
                // Only a real change sets the flag, so assigning the same color does not force a
                // full rebuild.
                if (value != ColorCore) {
                    entireAppearanceChanged = true;
                    ColorCore = value;
                }
            }
        }

        public double Opacity { get { return StrokeOpacityCore; }
            set {
                if (value != StrokeOpacityCore) {
                    entireAppearanceChanged = true;
                    StrokeOpacityCore = value;
                }
            }
        }

        /// <summary>
        /// Dynamic content is redrawn only for the four icons whose text includes the date;
        /// Confidential shows no date, so its changes are only stored.
        /// </summary>
        public DateTimeOffset? Date { get { return date; }
            set {
                if (date != value) {
                    switch (Icon) {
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
        public string DateFormat { get { return dateFormat; }
            set {
                if (dateFormat != value) {
                    switch (Icon) {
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
        public IFormatProvider DateFormatProvider { get { return dateFormatProvider; }
            set {
                if (dateFormatProvider != value) {
                    switch (Icon) {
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
        /// <summary>
        /// Revised is left out because its text is the date alone and does not include the name.
        /// </summary>
        public string Name { get { return name; }
            set {
                if (name != value) {
                    switch (Icon) {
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
        public string NameAndDateLabelFormat { get { return nameAndDateLabelFormat; }
            set {
                if (nameAndDateLabelFormat != value) {
                    switch (Icon) {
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
        /// <summary>
        /// Only the Confidential stamp displays the organization name.
        /// </summary>
        public string OrganizationName { get { return organizationName; }
            set {
                if (organizationName != value) {
                    if (Icon == PdfStampIcon.DynamicConfidential)
                        OnChanged();
                    organizationName = value;
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string DateString => (date ?? DateTimeOffset.Now).ToString(dateFormat ?? defaultDateFormat, dateFormatProvider);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string NameAndDateLabelString => string.Format(dateFormatProvider, nameAndDateLabelFormat ?? defaultNameAndDateLabelFormat, name ?? string.Empty, DateString);

        /// <summary>
        /// Builds the form for the current icon, but only for stock icons on a document.
        /// </summary>
        private protected override void UpdateCore () {
            var stampIcon = Icon;
            var document = Document;
            if (stampIcon != PdfStampIcon.Draft && document != null) {
                // A flagged change discards the stored appearance; otherwise a rebuild is flagged
                // only when nothing is stored yet.
                if (entireAppearanceChanged)
                    Clear();
                else
                    entireAppearanceChanged = Get() == null;

                PdfForm form = null;
                var name = PdfAppearanceNames.ToName(stampIcon);
                // A dynamic stamp reuses the form already stored, so a text-only change rewrites
                // it in place instead of fetching the stock form again.
                if (PdfAppearanceNames.IsDynamicStamp(name)) {
                    form = Get();
                    if (form == null)
                        form = PdfAppearanceNames.GetAppearance(name, document, null, PdfAppearanceTrigger.Normal, false);

                    // Single throws unless the form has exactly one external object; that inner
                    // form is where the dynamic text is drawn.
                    SetDynamicContent((PdfForm)form.Resources.ExternalObjects.Single());
                }
                else
                    form = PdfAppearanceNames.GetAppearance(name, document, null, PdfAppearanceTrigger.Normal, true);

                // When nothing is flagged, the dynamic form that was just edited is already the
                // stored one, so no Set is needed.
                if (entireAppearanceChanged) {
                    var opacity = Opacity;
                    // An opacity of exactly 1 keeps the form as it is; any other value wraps it in
                    // a transparent appearance.
                    if (opacity != 1)
                        form = PdfAppearanceNames.ToTransparentAppearance(form, opacity);

                    Set(form);
                    entireAppearanceChanged = false;
                }
            }
        }

        /// <summary>
        /// Replaces the inner form's content with a marked-content section tagged with the
        /// variable-text tag. The group is added between the start and end marks, so the clip and
        /// text drawn into it later still fall inside the marked section.
        /// </summary>
        void SetDynamicContent (PdfForm form) {
            var content = form.Content;
            content.BeginEdit();
            content.Elements.Clear();

            content.Elements.AddMark(PdfContentMarkType.Start).tag = new PdfContentMarkTag(PdfVariableTextAppearance.TxMarkedContentTag);

            var group = content.Elements.AddGroup();

            content.Elements.AddMark(PdfContentMarkType.End);

            var box = form.BoundingBox;
            var left = box.Left;
            var bottom = box.Bottom;
            var width = box.Width;
            var height = box.Height;

            // The drawing area is inset by 1 unit on each side and clipped; a 200x60 box clips at
            // (left+1, bottom+1) with size 198x58. A box 2 units or smaller in either direction
            // keeps its full size and gets no clip.
            if (width > 2 && height > 2) {
                ++left; ++bottom; width -= 2; height -= 2;

                group.Elements.AddPath().AddRectangle(left, bottom, width, height).ClipIsApplied = true;
            }

            // The formatted text is disposed after drawing; when it is null, the group holds at
            // most the clip and no text.
            using (var formattedText = CreateDynamicFormattedText()) {
                if (formattedText != null) {
                    // The smaller of the two ratios lets the text fit both directions, and the
                    // text may be scaled up as well as down. For a 198x58 area and 120x20 text,
                    // the scale is min(1.65, 2.9) = 1.65. A zero text dimension counts as ratio 1,
                    // and a non-positive area gives scale 1. The text is anchored at the area's
                    // lower-left corner.
                    var scale = width > 0 && height > 0 ? Math.Min(formattedText.Width != 0 ? width / formattedText.Width : 1, formattedText.Height != 0 ? height / formattedText.Height : 1) : 1;
                    group.DrawText(formattedText, new PdfMatrix(scale, 0, 0, scale, left, bottom));
                }
            }

            content.EndEdit(false);
        }
        /// <summary>
        /// Chooses the color and the text for each dynamic icon: Revised shows the date, Reviewed,
        /// Received and Approved show the name-and-date label, and Confidential shows the
        /// organization name. Any other icon, and any empty text, yields null, so nothing is drawn.
        /// </summary>
        PdfFormattedText CreateDynamicFormattedText () {
            PdfColor color;
            string text;
            switch (Icon) {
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
                    text = organizationName ?? string.Empty;
                    break;
                default:
                    color = default;
                    text = null;
                    break;
            }

            if (!string.IsNullOrEmpty(text)) {
                // The text is set in bold oblique Helvetica in the icon's color.
                var formattedText = new PdfFormattedText() {
                    FontFace = new PdfFontFace(new PdfFontFamily("Helvetica"), PdfFontStyle.Oblique, PdfFontWeight.Bold, PdfFontStretch.Normal),
                    Color = color
                };
                formattedText.Append(text);

                return formattedText;
            }

            return null;
        }
    }

}
