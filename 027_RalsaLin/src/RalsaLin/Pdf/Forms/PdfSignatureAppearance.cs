/*
 * Builds the visible appearance of a signature field as a stack of nested PDF forms, and keeps the
 * text, icon, font, border and layer settings that shape it. Each setter calls OnChanged when the
 * new value differs from the current one, and UpdateCore then rebuilds the normal appearance.
 * Without a signer the appearance is just the background layer. With a signer, a top-level form
 * paints a form named FRM, and FRM paints the layers n0 to n4, with n2 holding the generated
 * signer text and icon. GetLayer walks the same nesting back out of an existing appearance, so
 * BackgroundLayer, SignatureLayer and ToString can read layers that are already stored.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    /// <summary>
    /// Holds the signature appearance settings and turns them into layered forms. Nearly every
    /// setter compares the incoming value with the current property value, which can be a fallback,
    /// and only then calls OnChanged. The backing field is assigned afterwards in every case.
    /// </summary>
    internal sealed class PdfSignatureAppearance : PdfFieldAppearance
    {
        /// <summary>
        /// Resource names under which the nested layer forms are registered. FRM is the name in the
        /// top-level form, and n0 to n4 are names inside FRM. GetLayer looks layers up by these
        /// same names, so renaming one here breaks reading back existing appearances.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName FRMName = PdfName.Intern("FRM");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName n0Name = PdfName.Intern("n0");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName n1Name = PdfName.Intern("n1");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName n2Name = PdfName.Intern("n2");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName n3Name = PdfName.Intern("n3");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName n4Name = PdfName.Intern("n4");

        /// <summary>
        /// The signature field this appearance belongs to. Its Value supplies fallback name,
        /// reason, location and date, and decides whether the signature layers are painted at all.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfSignatureField field;
        /// <summary>
        /// Each text item has a label field and a value field. A null value field means the getter
        /// falls back to the field's signature value, and then to the signer in GetLines.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string nameLabel;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string name;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string distinguishedNameLabel;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string distinguishedName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string reasonLabel;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string reason;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string locationLabel;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string location;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string dateLabel;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string dateFormat;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string componentVersionLabel;
        /// <summary>
        /// Only an explicitly set date is stored here; the Date getter adds the fallback to the
        /// field's signature value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DateTimeOffset? date;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IFormatProvider dateFormatProvider;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool includeComponentVersion;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool includeLabels;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool shrinkTextOnOverflow;
        /// <summary>
        /// Line spacing handed to the formatted text in CreateSignatureText. Reset sets it to
        /// 11.56, and the setter rejects negative values.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double lineHeight;
        /// <summary>
        /// Used as the left and top text padding in CreateLayer2, not as an absolute position. X
        /// becomes the left padding and Y the top padding.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPoint position;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfTextPlacement textPlacement;
        /// <summary>
        /// Share of the box given to text when an icon is also drawn, kept in the range 0 to 1.
        /// CreateLayer2 passes NaN instead whenever there is no icon.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double textExtent;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfExternalObject icon;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfScaleCondition iconScaleCondition;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool iconScaleProportional;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPoint iconAlignment;
        /// <summary>
        /// User-supplied n0 layer. When it is null, CreateLayer0 generates one from the background
        /// and border settings.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfForm backgroundLayer;
        /// <summary>
        /// Optional user forms for n1, n3 and n4 are painted only when set. The n2 layer
        /// (signatureLayer) is generated by CreateLayer2 when it is null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfForm signatureValidLayer;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfForm signatureLayer;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfForm signatureInvalidLayer;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfForm validityTextLayer;
        /// <summary>
        /// Matrices applied when painting n1, n3 and n4. Reset sets each to identity.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfMatrix signatureValidLayerTransform;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfMatrix signatureInvalidLayerTransform;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfMatrix validityTextLayerTransform;

        /// <summary>
        /// Stores the owning field and then loads the default labels and layout through Reset.
        /// </summary>
        internal PdfSignatureAppearance(PdfSignatureField field)
            : base(field)
        {
            this.field = field;
            Reset();
        }

        private protected override PdfField Field
        {
            get { return field; }
        }

        public string NameLabel
        {
            get { return nameLabel; }
            set
            {
                // The comparison and OnChanged run before the assignment, so OnChanged still sees
                // the old value.
                if (NameLabel != value)
                    OnChanged();
                nameLabel = value;
            }
        }

        public string Name
        {
            // An explicit name wins. Otherwise the name comes from the field's signature value, or
            // null when the field is unsigned.
            get { return name ?? this.field.Value?.Name; }
            set
            {
                // Compares against the effective name, including the fallback. Setting a value
                // equal to the signed name therefore raises no change, but it still pins the value
                // in the field.
                if (Name != value)
                    OnChanged();
                name = value;
            }
        }

        public string DistinguishedNameLabel
        {
            get { return distinguishedNameLabel; }
            set
            {
                if (DistinguishedNameLabel != value)
                    OnChanged();
                distinguishedNameLabel = value;
            }
        }

        public string DistinguishedName
        {
            get { return distinguishedName; }
            set
            {
                if (DistinguishedName != value)
                    OnChanged();
                distinguishedName = value;
            }
        }

        public string ReasonLabel
        {
            get { return reasonLabel; }
            set
            {
                if (ReasonLabel != value)
                    OnChanged();
                reasonLabel = value;
            }
        }

        public string Reason
        {
            // Same fallback as Name: an explicit value first, then the field's signature value.
            get { return reason ?? this.field.Value?.Reason; }
            set
            {
                if (Reason != value)
                    OnChanged();
                reason = value;
            }
        }

        public string LocationLabel
        {
            get { return locationLabel; }
            set
            {
                if (LocationLabel != value)
                    OnChanged();
                locationLabel = value;
            }
        }

        public string Location
        {
            get { return location ?? this.field.Value?.Location; }
            set
            {
                if (Location != value)
                    OnChanged();
                location = value;
            }
        }

        public string DateLabel
        {
            get { return dateLabel; }
            set
            {
                if (DateLabel != value)
                    OnChanged();
                dateLabel = value;
            }
        }

        public DateTimeOffset? Date
        {
            // An explicit date wins over the date in the field's signature value; null only if
            // both are missing.
            get { return date ?? this.field.Value?.Date; }
            set
            {
                if (Date != value)
                    OnChanged();
                date = value;
            }
        }

        /// <summary>
        /// A null format lets GetLines format the date with the default DateTimeOffset format. An
        /// empty string removes the date line entirely.
        /// </summary>
        public string DateFormat
        {
            get { return dateFormat; }
            set
            {
                if (DateFormat != value)
                    OnChanged();
                dateFormat = value;
            }
        }

        public IFormatProvider DateFormatProvider
        {
            get { return dateFormatProvider; }
            set
            {
                if (DateFormatProvider != value)
                    OnChanged();
                dateFormatProvider = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsDateSpecified
        {
            // True only for a date set through this object; the fallback date from the field does
            // not count.
            get { return date.HasValue; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsDateVisible
        {
            // Set by CreateSignatureText to whether the last generated text included a date line.
            // It is not reset when no text lines are produced.
            get; private set;
        }

        public string ComponentVersionLabel
        {
            // Falls back to a fixed label when none is set. GetLines reads the backing field
            // directly, so its own fallback can use the signer's application name instead.
            get { return componentVersionLabel ?? "RalsaLin.Pdf version: "; }
            set
            {
                if (ComponentVersionLabel != value)
                    OnChanged();
                componentVersionLabel = value;
            }
        }

        public bool IncludeComponentVersion
        {
            get { return includeComponentVersion; }
            set
            {
                if (IncludeComponentVersion != value)
                    OnChanged();
                includeComponentVersion = value;
            }
        }

        public bool IncludeLabels
        {
            get { return includeLabels; }
            set
            {
                if (IncludeLabels != value)
                    OnChanged();
                includeLabels = value;
            }
        }

        public bool ShrinkTextOnOverflow
        {
            get { return shrinkTextOnOverflow; }
            set
            {
                if (ShrinkTextOnOverflow != value)
                    OnChanged();
                shrinkTextOnOverflow = value;
            }
        }

        public double LineHeight
        {
            get { return lineHeight; }
            set
            {
                // Zero is accepted; only negative heights are rejected, and they are rejected
                // before any change notification.
                if (value < 0.0)
                    throw new ArgumentOutOfRangeException("value", "Argument is less than zero.");
                if (LineHeight != value)
                    OnChanged();
                lineHeight = value;
            }
        }

        public PdfPoint Position
        {
            get { return position; }
            set
            {
                if (Position != value)
                    OnChanged();
                position = value;
            }
        }

        /// <summary>
        /// The border, color, font and alignment properties below forward to the base class's Core
        /// members, which handle their own change tracking.
        /// </summary>
        public double BorderWidth
        {
            get { return BorderWidthCore; }
            set { BorderWidthCore = value; }
        }

        public PdfBorderStyle BorderStyle
        {
            get { return BorderStyleCore; }
            set { BorderStyleCore = value; }
        }

        public PdfLineDashPattern BorderDashPattern
        {
            get { return BorderDashPatternCore; }
            set { BorderDashPatternCore = value; }
        }

        public PdfColor? BorderColor
        {
            get { return BorderColorCore; }
            set { BorderColorCore = value; }
        }

        public PdfColor? BackgroundColor
        {
            get { return BackgroundColorCore; }
            set { BackgroundColorCore = value; }
        }

        public PdfColor FontColor
        {
            get { return FontColorCore; }
            set { FontColorCore = value; }
        }

        public double FontSize
        {
            get { return FontSizeCore; }
            set { FontSizeCore = value; }
        }

        public PdfFontFace FontFace
        {
            get { return FontFaceCore; }
            set { FontFaceCore = value; }
        }

        public PdfFont Font
        {
            get { return FontCore; }
            set { FontCore = value; }
        }

        /// <summary>
        /// Family, style, weight and stretch each rebuild the current FontFace through its Set
        /// method. The result is assigned back through FontFace, so any change goes through
        /// FontFaceCore.
        /// </summary>
        public PdfFontFamily FontFamily
        {
            get { return FontFace.Family; }
            // A null family throws before the face is touched.
            set { FontFace = FontFace.SetFamily(value ?? throw new ArgumentNullException("value")); }
        }

        public PdfFontStyle FontStyle
        {
            get { return FontFace.Style; }
            set { FontFace = FontFace.SetStyle(value); }
        }

        public PdfFontWeight FontWeight
        {
            get { return FontFace.Weight; }
            set { FontFace = FontFace.SetWeight(value); }
        }

        public PdfFontStretch FontStretch
        {
            get { return FontFace.Stretch; }
            set { FontFace = FontFace.SetStretch(value); }
        }

        public PdfTextAlignment TextAlignment
        {
            get { return TextAlignmentCore; }
            set { TextAlignmentCore = value; }
        }

        /// <summary>
        /// TextOnly is the default from Reset. IconOnly makes CreateLayer2 skip building the text.
        /// </summary>
        public PdfTextPlacement TextPlacement
        {
            get { return textPlacement; }
            set
            {
                if (TextPlacement != value)
                    OnChanged();
                textPlacement = value;
            }
        }

        public double TextExtent
        {
            get { return textExtent; }
            set
            {
                // The range check runs only when the value differs from the current one. Setting
                // the current value again never throws.
                if (TextExtent != value)
                {
                    if (value < 0.0 || value > 1.0)
                        throw new ArgumentOutOfRangeException("value", Messages.ArgumentOutOfRange(0, 1));
                    OnChanged();
                }
                textExtent = value;
            }
        }

        public PdfExternalObject Icon
        {
            get { return icon; }
            set
            {
                if (Icon != value)
                    OnChanged();
                icon = value;
            }
        }

        public PdfScaleCondition IconScaleCondition
        {
            get { return iconScaleCondition; }
            set
            {
                if (IconScaleCondition != value)
                    OnChanged();
                iconScaleCondition = value;
            }
        }

        public bool IconScaleProportional
        {
            get { return iconScaleProportional; }
            set
            {
                if (IconScaleProportional != value)
                    OnChanged();
                iconScaleProportional = value;
            }
        }

        public PdfPoint IconAlignment
        {
            get { return iconAlignment; }
            set
            {
                if (IconAlignment != value)
                {
                    // Both coordinates must lie in 0 to 1, as fractions of the free space. For
                    // example, (0.5, 0.5) centers the icon, and (1.5, 0) throws.
                    if (value.X < 0.0 || value.X > 1.0 || value.Y < 0.0 || value.Y > 1.0)
                        throw new ArgumentOutOfRangeException("value", Messages.ArgumentOutOfRange(0, 1));
                    OnChanged();
                }
                iconAlignment = value;
            }
        }

        public PdfForm BackgroundLayer
        {
            get
            {
                PdfFormContent dummy;
                // When no background was assigned, the n0 form is read back from the stored normal
                // appearance, and null is returned if that nesting is absent.
                return backgroundLayer ?? GetLayer(n0Name, out dummy);
            }
            set
            {
                if (backgroundLayer != value)
                {
                    if (value != null)
                    {
                        // The form must cover exactly the annotation box from the origin. For
                        // bounds 200 by 60, a bounding box of (0, 0, 200, 60) passes, while (10,
                        // 0, 200, 60) or (0, 0, 100, 60) throws. PdfDoubleComparer decides what
                        // counts as equal.
                        PdfRect boundingBox = (PdfRect)value.BoundingBox;
                        PdfRect bounds = (PdfRect)Annotation.Bounds;
                        if (!PdfDoubleComparer.Default.Equals(boundingBox.Left, 0.0) ||
                            !PdfDoubleComparer.Default.Equals(boundingBox.Bottom, 0.0) ||
                            !PdfDoubleComparer.Default.Equals(boundingBox.Width, bounds.Width) ||
                            !PdfDoubleComparer.Default.Equals(boundingBox.Height, bounds.Height))
                            throw new ArgumentException("Form's bounding box must have a default origin (left and bottom must be zero) and size equal to the size of the signature field bounds.", "value");
                    }
                    OnChanged();
                }
                backgroundLayer = value;
            }
        }

        /// <summary>
        /// Painted as n1 with its own transform, only when the field is signed and this form is
        /// set.
        /// </summary>
        public PdfForm SignatureValidLayer
        {
            get { return signatureValidLayer; }
            set
            {
                if (signatureValidLayer != value)
                    OnChanged();
                signatureValidLayer = value;
            }
        }

        public PdfMatrix SignatureValidLayerTransform
        {
            get { return signatureValidLayerTransform; }
            set
            {
                if (signatureValidLayerTransform != value)
                    OnChanged();
                signatureValidLayerTransform = value;
            }
        }

        public PdfForm SignatureLayer
        {
            get
            {
                // An unsigned field has no n2 layer to read back, so null is returned without
                // looking into the appearance.
                if (signatureLayer == null)
                {
                    if (this.field.Value == null)
                        return null;
                    PdfFormContent dummy;
                    return GetLayer(n2Name, out dummy);
                }
                return signatureLayer;
            }
            set
            {
                if (signatureLayer != value)
                {
                    if (value != null)
                    {
                        // Same rule as BackgroundLayer: origin at zero and size equal to the
                        // annotation bounds.
                        PdfRect boundingBox = (PdfRect)value.BoundingBox;
                        PdfRect bounds = (PdfRect)Annotation.Bounds;
                        if (!PdfDoubleComparer.Default.Equals(boundingBox.Left, 0.0) ||
                            !PdfDoubleComparer.Default.Equals(boundingBox.Bottom, 0.0) ||
                            !PdfDoubleComparer.Default.Equals(boundingBox.Width, bounds.Width) ||
                            !PdfDoubleComparer.Default.Equals(boundingBox.Height, bounds.Height))
                            throw new ArgumentException("Form's bounding box must have a default origin (left and bottom must be zero) and size equal to the size of the signature field bounds.", "value");
                    }
                    OnChanged();
                }
                signatureLayer = value;
            }
        }

        public PdfForm SignatureInvalidLayer
        {
            get { return signatureInvalidLayer; }
            set
            {
                if (signatureInvalidLayer != value)
                    OnChanged();
                signatureInvalidLayer = value;
            }
        }

        public PdfMatrix SignatureInvalidLayerTransform
        {
            get { return signatureInvalidLayerTransform; }
            set
            {
                if (signatureInvalidLayerTransform != value)
                    OnChanged();
                signatureInvalidLayerTransform = value;
            }
        }

        /// <summary>
        /// Painted last, as n4, so it sits on top of all other layers.
        /// </summary>
        public PdfForm ValidityTextLayer
        {
            get { return validityTextLayer; }
            set
            {
                if (validityTextLayer != value)
                    OnChanged();
                validityTextLayer = value;
            }
        }

        public PdfMatrix ValidityTextLayerTransform
        {
            get { return validityTextLayerTransform; }
            set
            {
                if (validityTextLayerTransform != value)
                    OnChanged();
                validityTextLayerTransform = value;
            }
        }

        /// <summary>
        /// Rebuilds the appearance using the given signer's details as fallbacks. A null signer
        /// produces only the background layer.
        /// </summary>
        public void Update(PdfSigner signer)
        {
            UpdateCore(signer);
        }

        private void UpdateCore(PdfSigner signer)
        {
            // Drops existing appearance streams first, so an invisible field ends up with no
            // appearance at all.
            Clear();
            if (IsVisible)
            {
                PdfDocument document = this.Document;
                PdfRectangle bounds = Annotation.Bounds;
                // The field orientation is normalized to a rotation, and the layers are built in
                // the rotated size. The counter-clockwise transform then maps the form back onto
                // the annotation bounds.
                int rotate = PdfMatrix.GetNormalizedRotate(Orientation);
                PdfSize transformedSize = PdfSize.GetTransformedSize(bounds.Size, rotate, 1.0);
                // With a signer, the full FRM and n-layer nesting is built. Without one, the user
                // background or a generated n0 is used directly as the appearance.
                PdfForm form = signer == null ? backgroundLayer ?? CreateLayer0(document, transformedSize) : CreateTopLevel(document, transformedSize, signer);
                form.Transform = PdfMatrix.GetCounterclockwiseRotateTransform(rotate, bounds);
                Set(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty, form);
            }
        }

        /// <summary>
        /// Uses the interactive form's pending signer only if the pending signature field is this
        /// field. Otherwise the appearance is rebuilt without a signer, and the cast yields null
        /// for any other signer type.
        /// </summary>
        private protected override void UpdateCore()
        {
            PdfInteractiveForm form = field.Form;
            UpdateCore((form == null || form.PendingSignatureField != field ? null : form.PendingSigner) as PdfSigner);
        }

        /// <summary>
        /// Walks the normal appearance through the FRM resource to the named layer. At each step it
        /// also checks that the content really paints that form. Any missing link returns null,
        /// with a null content element. On success it returns the layer form together with the FRM
        /// content element that paints it.
        /// </summary>
        private PdfForm GetLayer(PdfName name, out PdfFormContent layerContentElement)
        {
            layerContentElement = null;
            PdfForm normalForm = Get(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty);
            if (normalForm == null)
                return null;
            string resName;
            PdfForm frmForm = normalForm.Resources?.ExternalObjects.Get(FRMName, 0, out resName) as PdfForm;
            if (frmForm == null)
                return null;
            PdfForm nForm = frmForm.Resources?.ExternalObjects.Get(name, 0, out resName) as PdfForm;
            if (nForm == null)
                return null;
            // Uses already loaded content when present. Otherwise it loads the content against the
            // field's page, then searches all elements for the one that paints the FRM form.
            PdfFormContent normalContent = (PdfFormContent)(normalForm.Content ?? normalForm.GetContent(field.Page, false)).Elements.All().FirstOrDefault(e => e.ElementType == PdfContentElementType.Form && ((PdfFormContent)e).Form == frmForm);
            if (normalContent == null)
                return null;
            PdfFormContent frmContent = (PdfFormContent)normalContent.Content.Elements.All().FirstOrDefault(e => e.ElementType == PdfContentElementType.Form && ((PdfFormContent)e).Form == nForm);
            if (frmContent == null)
                return null;
            layerContentElement = frmContent;
            return nForm;
        }

        /// <summary>
        /// Returns the content of n2 for a signed field and of n0 otherwise. The result is an empty
        /// string when that layer cannot be found.
        /// </summary>
        public override string ToString()
        {
            PdfFormContent layerContent;
            GetLayer(field.Value != null ? n2Name : n0Name, out layerContent);
            return layerContent == null ? string.Empty : layerContent.Content.ToString();
        }

        /// <summary>
        /// Default labels and layout. Name, reason, location and date stay null so they fall back
        /// to the field value and the signer.
        /// </summary>
        private void Reset()
        {
            nameLabel = "Digitally signed by ";
            name = null;
            distinguishedNameLabel = "DN: ";
            distinguishedName = null;
            reasonLabel = "Reason: ";
            reason = null;
            locationLabel = "Location: ";
            location = null;
            dateLabel = "Date: ";
            date = null;
            dateFormat = null;
            dateFormatProvider = null;
            componentVersionLabel = null;
            includeComponentVersion = false;
            includeLabels = true;
            lineHeight = 11.56;
            // Default text offset: 1.66 from the left edge and none from the top.
            position = new PdfPoint(1.66, 0.0);
            textPlacement = PdfTextPlacement.TextOnly;
            textExtent = 0.5;
            icon = null;
            iconScaleCondition = PdfScaleCondition.Always;
            iconScaleProportional = true;
            iconAlignment = PdfIconFit.CenterAlignment;
            signatureValidLayer = null;
            signatureValidLayerTransform = PdfMatrix.Identity;
            signatureInvalidLayer = null;
            signatureInvalidLayerTransform = PdfMatrix.Identity;
            validityTextLayer = null;
            validityTextLayerTransform = PdfMatrix.Identity;
        }

        /// <summary>
        /// Adds the label only when labels are enabled and the label is non-empty, and always
        /// appends a trailing space. For example, "Reason: " with "Approval" gives "Reason:
        /// Approval ", and with labels off it gives "Approval ".
        /// </summary>
        private string GetLine(string label, string value)
        {
            return (IncludeLabels && !string.IsNullOrEmpty(label) ? label + value : value) + " ";
        }

        /// <summary>
        /// Collects the text lines in a fixed order: name, distinguished name, reason, location,
        /// date, then component version. Each value is taken from this object first and from the
        /// signer second, and is trimmed. Blank or missing values produce no line. The date line is
        /// also returned separately so the caller can tell whether it was shown.
        /// </summary>
        private IList<string> GetLines(PdfSigner signer, out string dateLine)
        {
            dateLine = null;
            List<string> result = new List<string>();
            string line = (Name ?? signer?.Name)?.Trim();
            if (!string.IsNullOrEmpty(line))
                result.Add(GetLine(NameLabel, line));
            line = (DistinguishedName ?? signer?.DistinguishedName)?.Trim();
            if (!string.IsNullOrEmpty(line))
                result.Add(GetLine(DistinguishedNameLabel, line));
            line = (Reason ?? signer?.Reason)?.Trim();
            if (!string.IsNullOrEmpty(line))
                result.Add(GetLine(ReasonLabel, line));
            line = (Location ?? signer?.Location)?.Trim();
            if (!string.IsNullOrEmpty(line))
                result.Add(GetLine(LocationLabel, line));
            // An empty format string suppresses the date even when a date exists; null does not.
            if (DateFormat != string.Empty)
            {
                DateTimeOffset? date = Date ?? signer?.Date;
                if (date != null)
                {
                    line = date.Value.ToString(DateFormat, DateFormatProvider);
                    dateLine = GetLine(DateLabel, line);
                    result.Add(dateLine);
                }
            }
            // Without an explicit label, the label is the signer's application name, or
            // RalsaLin.Pdf, plus " version: ". The value is the signer's version or
            // ComponentInfo.Version. With no signer this gives "RalsaLin.Pdf version: " followed
            // by that version and a space.
            if (IncludeComponentVersion)
                result.Add(GetLine(componentVersionLabel ?? (signer?.ApplicationName ?? "RalsaLin.Pdf") + " version: ", signer?.ApplicationVersion ?? ComponentInfo.Version));
            return result;
        }

        /// <summary>
        /// Builds the outer form, whose only content is the FRM form painted under the name FRM.
        /// </summary>
        private PdfForm CreateTopLevel(PdfDocument document, PdfSize size, PdfSigner signer)
        {
            IPdfContentContext context = OpenNewForm(document, size, out PdfForm result, out PdfContentResources resources);
            using (context)
            {
                PaintLayer(context, resources, FRMName, CreateSecondLevel(document, size, signer));
                return result;
            }
        }

        /// <summary>
        /// Builds FRM. It always paints n0, and paints n1 to n4 only for a signed field. The paint
        /// order sets the stacking, so n4 ends up on top.
        /// </summary>
        private PdfForm CreateSecondLevel(PdfDocument document, PdfSize size, PdfSigner signer)
        {
            IPdfContentContext context = OpenNewForm(document, size, out PdfForm result, out PdfContentResources resources);
            using (context)
            {
                PaintLayer(context, resources, n0Name, backgroundLayer ?? CreateLayer0(document, size));
                // An unsigned field gets only the background layer, with no signer text.
                if (field.Value != null)
                {
                    if (signatureValidLayer != null)
                        PaintLayer(context, resources, n1Name, signatureValidLayer, signatureValidLayerTransform);
                    PaintLayer(context, resources, n2Name, signatureLayer ?? CreateLayer2(document, size, signer));
                    if (signatureInvalidLayer != null)
                        PaintLayer(context, resources, n3Name, signatureInvalidLayer, signatureInvalidLayerTransform);
                    if (validityTextLayer != null)
                        PaintLayer(context, resources, n4Name, validityTextLayer, validityTextLayerTransform);
                }
                return result;
            }
        }

        /// <summary>
        /// Draws the background and border only when something would be visible. That means a
        /// background color, or a positive border width with an inset or beveled style or a border
        /// color. Otherwise it writes an empty form marked with the DSBlank comment.
        /// </summary>
        private PdfForm CreateLayer0(PdfDocument document, PdfSize size)
        {
            PdfColor? backgroundColor = BackgroundColor;
            double borderWidth = BorderWidth;
            PdfBorderStyle borderStyle = BorderStyle;
            PdfColor? borderColor = BorderColor;
            if (backgroundColor != null || borderWidth > 0.0 && (borderStyle == PdfBorderStyle.Inset || borderStyle == PdfBorderStyle.Beveled || borderColor != null))
            {
                PdfForm result = new PdfForm(document, size);
                PdfContent content = result.Content;
                content.BeginEdit();
                PdfAppearance.DrawBackground(content, size, backgroundColor, FillOpacityCore, false);
                // When no background color is set, white is passed to DrawBorder as the color
                // behind the border.
                PdfAppearance.DrawBorder(content, size, borderColor, borderWidth, borderStyle, BorderDashPattern, StrokeOpacityCore, backgroundColor ?? PdfColors.White, false);
                content.EndEdit(false);
                return result;
            }
            else
            {
                IPdfContentContext context = OpenNewForm(document, size, out PdfForm result, out PdfContentResources resources);
                using (context)
                {
                    context.Comment(" DSBlank");
                    return result;
                }
            }
        }

        /// <summary>
        /// Builds n2 from the signer text and the optional icon, laid out inside the border padding
        /// and offset by Position.
        /// </summary>
        private PdfForm CreateLayer2(PdfDocument document, PdfSize size, PdfSigner signer)
        {
            PdfExternalObject icon = Icon;
            PdfForm result = new PdfForm(document, size);
            PdfContent content = result.Content;
            content.BeginEdit();
            PdfTextPlacement textPlacement = TextPlacement;
            // No text is built for IconOnly. CreateSignatureText can also return null when no
            // lines are produced.
            using (PdfFormattedText text = textPlacement != PdfTextPlacement.IconOnly ? CreateSignatureText(signer) : null)
            {
                // The requested placement is coerced to fit which of the text and icon are
                // actually present before drawing.
                textPlacement = PdfAppearance.CoerceTextPlacement(textPlacement, text, icon);
                // A font size of 0 lets the text always scale to fit. Otherwise the text shrinks
                // only if ShrinkTextOnOverflow is set and it is too big, and never scales when
                // that is off. The icon uses its own scale condition, proportion and alignment.
                PdfAppearance.DrawTextAndIcon(content, size, text, icon, textPlacement, icon == null ? double.NaN : TextExtent, GetBorderPadding(false), false, new RalsaLin.Drawing.Thickness(position.X, position.Y, 0.0, 0.0), FontSize != 0.0 ? (ShrinkTextOnOverflow ? PdfScaleCondition.IfBigger : PdfScaleCondition.Never) : PdfScaleCondition.Always, true, new PdfPoint(0.0, 1.0), new PdfPoint(0.0, 1.0), new PdfPoint(), new RalsaLin.Drawing.Thickness(), IconScaleCondition, IconScaleProportional, IconAlignment, IconAlignment);
            }
            content.EndEdit(false);
            return result;
        }

        /// <summary>
        /// Returns null when no lines were produced. Otherwise every line but the last is added
        /// with a line break, and the last without one, so no empty line trails.
        /// </summary>
        private PdfFormattedText CreateSignatureText(PdfSigner signer)
        {
            IList<string> lines = GetLines(signer, out string dateLine);
            if (lines.Count <= 0)
                return null;
            // Records whether the date made it into the text, for readers of IsDateVisible.
            IsDateVisible = dateLine != null;
            PdfFormattedText result = new PdfFormattedText();
            // Takes the font and color settings from the shared text setup before line height and
            // alignment are applied.
            Text.InitializeFormattedText(result);
            result.LineHeight = LineHeight;
            result.TextAlignment = TextAlignment;
            for (int i = 0; i < lines.Count - 1; i++)
                result.AppendLine(lines[i]);
            result.Append(lines[lines.Count - 1]);
            return result;
        }

        /// <summary>
        /// Creates an empty form of the given size and returns a writer for its content along with
        /// its resources. Callers dispose the writer to finish the content.
        /// </summary>
        private static IPdfContentContext OpenNewForm(PdfDocument document, PdfSize size, out PdfForm form, out PdfContentResources resources)
        {
            form = new PdfForm(document, size);
            resources = form.Resources;
            return PdfContentProviderHelper.OpenContentWriter(form);
        }

        /// <summary>
        /// Paints one layer inside a saved graphics state, so its transform does not affect later
        /// layers. The layer is registered under the given resource name, which is how GetLayer
        /// finds it again.
        /// </summary>
        private static void PaintLayer(IPdfContentContext context, PdfContentResources resources, PdfName layerName, PdfForm layer, PdfMatrix transform = default(PdfMatrix))
        {
            context.SaveGraphicsState();
            // An identity matrix is written out as an explicit 1 0 0 1 0 0. Any other matrix is
            // written from its six components.
            if (transform.IsIdentity)
                context.ConcatTransform(1.0, 0.0, 0.0, 1.0, 0.0, 0.0);
            else
                context.ConcatTransform(transform.m11, transform.m12, transform.m21, transform.m22, transform.offsetX, transform.offsetY);
            resources.ExternalObjects.Add(layerName, layer);
            context.Paint(layer);
            context.RestoreGraphicsState();
        }
    }
}
