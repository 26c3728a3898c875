/*
 * Generates the normal and rollover appearances for sticky notes from the stock icon appearance.
 * The icon is tinted with Color, which defaults to white, and made transparent when Opacity is not
 * 1. Changing Icon resizes the bounds to the icon's stock size while keeping the top-left corner.
 * The TextNote icon, or an annotation without a document, gets no generated appearance.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Forms;

namespace RalsaLin.Pdf.Annotations {
    sealed class PdfStickyNoteAppearance : PdfAppearance {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfStickyNoteAnnotation annotation;

        internal PdfStickyNoteAppearance (PdfStickyNoteAnnotation annotation) : base(annotation.Dictionary)
            => this.annotation = annotation;

        public PdfStickyNoteIcon Icon { get { return annotation.Name; }
            set {
                if (value != Icon) {
                    annotation.Name = value;

                    var prevBounds = annotation.Bounds;
                    var size = PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(value));
                    // The new bottom is the old top minus the icon height, so the note keeps its
                    // top-left corner; a top of 700 with a 20-unit icon gives a bottom of 680.
                    annotation.Bounds = PdfRectangle.Create(prevBounds.Left, prevBounds.Top - size.Height, size);

                    OnChanged();
                }
            }
        }

        public PdfColor? Color { get { return ColorCore; }
            set { ColorCore = value; }
        }

        public double Opacity { get { return StrokeOpacityCore; }
            set { StrokeOpacityCore = value; }
        }

        private protected override void UpdateCore () {
            var stickyNoteIcon = Icon;
            var document = Document;
            if (stickyNoteIcon != PdfStickyNoteIcon.TextNote && document != null) {
                // Every update clears the stored appearances before setting normal and rollover
                // again, so stale forms from a previous icon do not remain.
                Clear();

                var name = PdfAppearanceNames.ToName(stickyNoteIcon);

                var color = Color ?? PdfColors.White;

                var form = PdfAppearanceNames.GetAppearance(name, document, color, PdfAppearanceTrigger.Normal, true);

                var opacity = Opacity;
                if (opacity != 1)
                    form = PdfAppearanceNames.ToTransparentAppearance(form, opacity);

                Set(form);

                form = PdfAppearanceNames.GetAppearance(name, document, color, PdfAppearanceTrigger.Rollover, true);
                // Some icons may have no rollover form; then only the normal appearance is stored.
                if (form != null) {
                    if (opacity != 1)
                        form = PdfAppearanceNames.ToTransparentAppearance(form, opacity);

                    // The rollover form is stored under the default appearance state.
                    Set(PdfAppearanceTrigger.Rollover, default, form);
                }
            }
        }
    }

}
