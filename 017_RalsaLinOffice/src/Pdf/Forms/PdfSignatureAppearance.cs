/*
 * Builds the visible appearance of a PDF signature field as nested form XObjects. Settings kept in
 * the fields (labels, values, font, border, icon and layer forms) call OnChanged when they change.
 * UpdateCore reads them and stores one form as the normal appearance. Without a signer that form
 * is only the background layer. With a signer it is a top-level form that paints FRM, and FRM
 * paints n0 and, once the field has a value, n2 and any of n1, n3 and n4 that were assigned.
 * GetLayer walks the same nesting back through an existing appearance; the layer getters and
 * ToString use it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
    /// <summary>
    /// The appearance for a single signature field, passed to the base class and kept in field.
    /// Most setters call OnChanged before storing the new value.
    /// </summary>
    internal sealed class PdfSignatureAppearance : PdfFieldAppearance
    {
        #region Fields

        // Constants
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName FRMName = PdfName.Intern("FRM");
        /// <summary>
        /// Names under which CreateSecondLevel registers its layers: n0 background, n1 valid mark,
        /// n2 signature text and icon, n3 invalid mark, n4 validity text. FRM names the
        /// second-level form inside the top-level form.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName n0Name = PdfName.Intern("n0");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName n1Name = PdfName.Intern("n1");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName n2Name = PdfName.Intern("n2");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName n3Name = PdfName.Intern("n3");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName n4Name = PdfName.Intern("n4");

        // Members
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly PdfSignatureField field;

        // Properties - appearance
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string nameLabel, name;
        /// <summary>
        /// Label and value pairs. A label is prefixed only while includeLabels is true. A null
        /// value falls back to the field's signature value and then to the signer.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string distinguishedNameLabel, distinguishedName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string reasonLabel, reason;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string locationLabel, location;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string dateLabel, dateFormat;
        /// <summary>
        /// Null here makes GetLines build the label from the signer's application name, even though
        /// the public getter reports a fixed default.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string? componentVersionLabel;
        /// <summary>
        /// Only an explicitly set date; IsDateSpecified reports it, while the Date getter also
        /// falls back to the field's value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private DateTimeOffset? date;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private IFormatProvider dateFormatProvider;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private bool includeComponentVersion, includeLabels, shrinkTextOnOverflow;
        /// <summary>
        /// Kept non-negative by the setter and copied into the formatted text by
        /// CreateSignatureText.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double lineHeight;
        /// <summary>
        /// Passed to DrawTextAndIcon as the left and top of a Thickness. The default after Reset is
        /// (1.66, 0).
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfPoint position;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfTextPlacement textPlacement;
        /// <summary>
        /// Fraction of the area given to text when an icon is present, kept within 0 to 1. Without
        /// an icon CreateLayer2 passes NaN instead.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double textExtent;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfExternalObject? icon;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfScaleCondition iconScaleCondition;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private bool iconScaleProportional;
        /// <summary>
        /// Icon alignment, with each coordinate within 0 to 1; used for both the scale and
        /// min-scale alignment.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfPoint iconAlignment;
        /// <summary>
        /// A null layer is either generated (n0, n2) or left out (n1, n3, n4) when the appearance
        /// is built.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfForm? backgroundLayer, signatureValidLayer, signatureLayer, signatureInvalidLayer, validityTextLayer;
        /// <summary>
        /// Transforms applied with cm around the optional layers only; Reset sets each to identity.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfMatrix signatureValidLayerTransform, signatureInvalidLayerTransform, validityTextLayerTransform;

        #endregion

        #region Constructors

        /// <summary>
        /// Reset fills every setting except backgroundLayer and signatureLayer, which keep their
        /// default null.
        /// </summary>
        internal PdfSignatureAppearance(PdfSignatureField field) : base(field)
        {
            this.field = field;

            Reset();
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gives the base class the signature-field-typed reference kept here.
        /// </summary>
        private protected override PdfField Field => field;

        /// <summary>
        /// Setter pattern used throughout: the new value is compared with the getter's current
        /// value, and OnChanged is raised before the field is assigned.
        /// </summary>
        public string NameLabel
        {
            get => nameLabel;
            set
            {
                if (NameLabel != value)
                    OnChanged();

                nameLabel = value;
            }
        }

        public string? Name
        {
            // A null override falls back to the name stored in the field's signature value, if
            // any.
            get => name ?? field.Value?.Name;
            set
            {
                // The comparison uses the effective value. If the field's value already names "A"
                // and name is null, then setting "A" raises no OnChanged, but it still stores "A"
                // as an explicit override.
                if (Name != value)
                    OnChanged();

                name = value;
            }
        }

        public string DistinguishedNameLabel
        {
            get => distinguishedNameLabel;
            set
            {
                if (DistinguishedNameLabel != value)
                    OnChanged();

                distinguishedNameLabel = value;
            }
        }

        public string? DistinguishedName
        {
            get => distinguishedName;
            set
            {
                if (DistinguishedName != value)
                    OnChanged();

                distinguishedName = value;
            }
        }

        public string ReasonLabel
        {
            get => reasonLabel;
            set
            {
                if (ReasonLabel != value)
                    OnChanged();

                reasonLabel = value;
            }
        }

        public string? Reason
        {
            // Falls back to the signed value's reason when no override is set.
            get => reason ?? field.Value?.Reason;
            set
            {
                if (Reason != value)
                    OnChanged();

                reason = value;
            }
        }

        public string LocationLabel
        {
            get => locationLabel;
            set
            {
                if (LocationLabel != value)
                    OnChanged();

                locationLabel = value;
            }
        }

        public string? Location
        {
            // Falls back to the signed value's location when no override is set.
            get => location ?? field.Value?.Location;
            set
            {
                if (Location != value)
                    OnChanged();

                location = value;
            }
        }

        public string DateLabel
        {
            get => dateLabel;
            set
            {
                if (DateLabel != value)
                    OnChanged();

                dateLabel = value;
            }
        }

        public DateTimeOffset? Date
        {
            // Falls back to the signed value's date; only the explicit part counts for
            // IsDateSpecified.
            get => date ?? field.Value?.Date;
            set
            {
                if (Date != value)
                    OnChanged();

                date = value;
            }
        }

        /// <summary>
        /// Null formats the date with the general format of DateTimeOffset.ToString. An empty
        /// string suppresses the date line entirely in GetLines.
        /// </summary>
        public string DateFormat
        {
            get => dateFormat;
            set
            {
                if (DateFormat != value)
                    OnChanged();

                dateFormat = value;
            }
        }

        public IFormatProvider DateFormatProvider
        {
            get => dateFormatProvider;
            set
            {
                // Providers are compared by reference, so a different but equivalent provider
                // still raises OnChanged.
                if (!ReferenceEquals(DateFormatProvider, value))
                    OnChanged();

                dateFormatProvider = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsDateSpecified => date.HasValue;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsDateVisible
        {
            get;
            private set;
        }

        public string? ComponentVersionLabel
        {
            // Reports a fixed default when no label is set, but GetLines reads the field directly
            // and builds its own default from the signer.
            get => componentVersionLabel ?? "GemBox.Pdf version: ";
            set
            {
                if (ComponentVersionLabel != value)
                    OnChanged();

                componentVersionLabel = value;
            }
        }

        public bool IncludeComponentVersion
        {
            get => includeComponentVersion;
            set
            {
                if (IncludeComponentVersion != value)
                    OnChanged();

                includeComponentVersion = value;
            }
        }

        public bool IncludeLabels
        {
            get => includeLabels;
            set
            {
                if (IncludeLabels != value)
                    OnChanged();

                includeLabels = value;
            }
        }

        public bool ShrinkTextOnOverflow
        {
            get => shrinkTextOnOverflow;
            set
            {
                if (ShrinkTextOnOverflow != value)
                    OnChanged();

                shrinkTextOnOverflow = value;
            }
        }

        public double LineHeight
        {
            get => lineHeight;
            set
            {
                // A negative height is rejected before any change notification; zero is accepted.
                if (value < 0)
                    throw new ArgumentOutOfRangeException(nameof(value), "Argument is less than zero.");

                if (LineHeight != value)
                    OnChanged();

                lineHeight = value;
            }
        }

        public PdfPoint Position
        {
            get => position;
            set
            {
                if (Position != value)
                    OnChanged();

                position = value;
            }
        }

        public double BorderWidth
        {
            get => BorderWidthCore;
            set => BorderWidthCore = value;
        }

        public PdfBorderStyle BorderStyle
        {
            get => BorderStyleCore;
            set => BorderStyleCore = value;
        }

        public PdfLineDashPattern BorderDashPattern
        {
            get => BorderDashPatternCore;
            set => BorderDashPatternCore = value;
        }

        public PdfColor? BorderColor
        {
            get => BorderColorCore;
            set => BorderColorCore = value;
        }

        public PdfColor? BackgroundColor
        {
            get => BackgroundColorCore;
            set => BackgroundColorCore = value;
        }

        public PdfColor FontColor
        {
            get => FontColorCore;
            set => FontColorCore = value;
        }

        public double FontSize
        {
            get => FontSizeCore;
            set => FontSizeCore = value;
        }

        public PdfFontFace FontFace
        {
            get => FontFaceCore;
            set => FontFaceCore = value;
        }

        public PdfFont Font
        {
            get => FontCore;
            set => FontCore = value;
        }

        /// <summary>
        /// Replaces FontFace with the face returned by SetFamily, so family, style, weight and
        /// stretch all go through the single FontFace property. Null is rejected here.
        /// </summary>
        public PdfFontFamily FontFamily
        {
            get => FontFace.Family;
            set => FontFace = FontFace.SetFamily(value ?? throw new ArgumentNullException(nameof(value)));
        }

        public PdfFontStyle FontStyle
        {
            get => FontFace.Style;
            set => FontFace = FontFace.SetStyle(value);
        }

        public PdfFontWeight FontWeight
        {
            get => FontFace.Weight;
            set => FontFace = FontFace.SetWeight(value);
        }

        public PdfFontStretch FontStretch
        {
            get => FontFace.Stretch;
            set => FontFace = FontFace.SetStretch(value);
        }

        public PdfTextAlignment TextAlignment
        {
            get => TextAlignmentCore;
            set => TextAlignmentCore = value;
        }

        public PdfTextPlacement TextPlacement
        {
            get => textPlacement;
            set
            {
                if (TextPlacement != value)
                    OnChanged();

                textPlacement = value;
            }
        }

        public double TextExtent
        {
            get => textExtent;
            set
            {
                // The range check runs only when the value differs. Since the stored value always
                // stays within 0 to 1, setting an equal value needs no check.
                if (TextExtent != value)
                {
                    if (value < 0 || value > 1)
                        throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, 1));

                    OnChanged();
                }

                textExtent = value;
            }
        }

        public PdfExternalObject? Icon
        {
            get => icon;
            set
            {
                if (!ReferenceEquals(Icon, value))
                    OnChanged();

                icon = value;
            }
        }

        public PdfScaleCondition IconScaleCondition
        {
            get => iconScaleCondition;
            set
            {
                if (IconScaleCondition != value)
                    OnChanged();

                iconScaleCondition = value;
            }
        }

        public bool IconScaleProportional
        {
            get => iconScaleProportional;
            set
            {
                if (IconScaleProportional != value)
                    OnChanged();

                iconScaleProportional = value;
            }
        }

        public PdfPoint IconAlignment
        {
            get => iconAlignment;
            set
            {
                if (IconAlignment != value)
                {
                    // Both coordinates must lie in 0 to 1; for example (0.5, 1.2) throws.
                    if (value.X < 0 || value.X > 1 || value.Y < 0 || value.Y > 1)
                        throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, 1));

                    OnChanged();
                }

                iconAlignment = value;
            }
        }

        public PdfForm? BackgroundLayer
        {
            // Without an explicit layer, returns the n0 form found in the current appearance, or
            // null if the nesting is not found.
            get => backgroundLayer ?? GetLayer(n0Name, out _);
            set
            {
                if (!ReferenceEquals(backgroundLayer, value))
                {
                    if (value != null)
                    {
                        // An assigned background must sit at the origin with the annotation's
                        // size, compared with PdfDoubleComparer. For bounds 200 by 50, the box
                        // must be (0, 0, 200, 50).
                        var bbox = (PdfRect)value.BoundingBox;
                        var bounds = (PdfRect)Annotation.Bounds;

                        if (!PdfDoubleComparer.Default.Equals(bbox.Left, 0) ||
                            !PdfDoubleComparer.Default.Equals(bbox.Bottom, 0) ||
                            !PdfDoubleComparer.Default.Equals(bbox.Width, bounds.Width) ||
                            !PdfDoubleComparer.Default.Equals(bbox.Height, bounds.Height))
                        {
                            throw new ArgumentException("Form's bounding box must have a default origin (left and bottom must be zero) " +
                                                        "and size equal to the size of the signature field bounds.", nameof(value));
                        }
                    }

                    OnChanged();
                }

                backgroundLayer = value;
            }
        }

        public PdfForm? SignatureValidLayer
        {
            // Painted as n1 only when the field has a value; no bounding box check is made, and
            // signatureValidLayerTransform positions it.
            get => signatureValidLayer;
            set
            {
                if (!ReferenceEquals(signatureValidLayer, value))
                    OnChanged();

                signatureValidLayer = value;
            }
        }

        public PdfMatrix SignatureValidLayerTransform
        {
            get => signatureValidLayerTransform;
            set
            {
                if (signatureValidLayerTransform != value)
                    OnChanged();

                signatureValidLayerTransform = value;
            }
        }

        public PdfForm? SignatureLayer
        {
            // Falls back to the existing n2 form only once the field has a signature value, since
            // n2 is painted only then.
            get => signatureLayer ?? (field.Value != null ? GetLayer(n2Name, out _) : null);
            set
            {
                if (!ReferenceEquals(signatureLayer, value))
                {
                    if (value != null)
                    {
                        // Same origin and size rule as BackgroundLayer, because the form replaces
                        // the generated n2 content at full field size.
                        var bbox = (PdfRect)value.BoundingBox;
                        var bounds = (PdfRect)Annotation.Bounds;

                        if (!PdfDoubleComparer.Default.Equals(bbox.Left, 0) ||
                            !PdfDoubleComparer.Default.Equals(bbox.Bottom, 0) ||
                            !PdfDoubleComparer.Default.Equals(bbox.Width, bounds.Width) ||
                            !PdfDoubleComparer.Default.Equals(bbox.Height, bounds.Height))
                        {
                            throw new ArgumentException("Form's bounding box must have a default origin (left and bottom must be zero) " +
                                                        "and size equal to the size of the signature field bounds.", nameof(value));
                        }
                    }

                    OnChanged();
                }

                signatureLayer = value;
            }
        }

        public PdfForm? SignatureInvalidLayer
        {
            // Painted as n3 under signatureInvalidLayerTransform when the field has a value.
            get => signatureInvalidLayer;
            set
            {
                if (!ReferenceEquals(signatureInvalidLayer, value))
                    OnChanged();

                signatureInvalidLayer = value;
            }
        }

        public PdfMatrix SignatureInvalidLayerTransform
        {
            get => signatureInvalidLayerTransform;
            set
            {
                if (signatureInvalidLayerTransform != value)
                    OnChanged();

                signatureInvalidLayerTransform = value;
            }
        }

        public PdfForm? ValidityTextLayer
        {
            // Painted last, as n4, under validityTextLayerTransform when the field has a value.
            get => validityTextLayer;
            set
            {
                if (!ReferenceEquals(validityTextLayer, value))
                    OnChanged();

                validityTextLayer = value;
            }
        }

        public PdfMatrix ValidityTextLayerTransform
        {
            get => validityTextLayerTransform;
            set
            {
                if (validityTextLayerTransform != value)
                    OnChanged();

                validityTextLayerTransform = value;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Rebuilds the appearance with an explicit signer; null yields only the background layer.
        /// </summary>
        public void Update(PdfSigner? signer)
        {
            UpdateCore(signer);
        }

        private void UpdateCore(PdfSigner? signer)
        {
            // Any existing appearance is cleared first, so an invisible field ends with no normal
            // appearance at all.
            Clear();

            if (IsVisible)
            {
                var document = Document;
                var bounds = Annotation.Bounds;

                // The form is built in the unrotated size for the field orientation, and the
                // counter-clockwise rotate transform later maps it onto the bounds.
                var angle = PdfMatrix.GetNormalizedRotate(Orientation);
                var size = PdfSize.GetTransformedSize(bounds.Size, angle, 1);

                PdfForm newForm;

                // An assigned background layer is used directly as the whole appearance, and its
                // Transform is then overwritten below.
                if (signer == null)
                    newForm = backgroundLayer ?? CreateLayer0(document, size);
                else
                    newForm = CreateTopLevel(document, size, signer);

                newForm.Transform = PdfMatrix.GetCounterclockwiseRotateTransform(angle, bounds);

                // Stored as the normal appearance under the empty state, which is where GetLayer
                // later looks for it.
                Set(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty, newForm);
            }
        }

        private protected override void UpdateCore()
        {
            var form = field.Form;
            // A signer is used only while this very field is the form's pending signature field
            // and the pending signer is a PdfSigner; otherwise the layered form is not built.
            var signer = ReferenceEquals(form?.PendingSignatureField, field) ? form!.PendingSigner as PdfSigner : null;

            UpdateCore(signer);
        }

        /// <summary>
        /// Follows top-level form, then its FRM resource, then the named resource. It then confirms
        /// that FRM is painted in the top-level content and that the named form is painted inside
        /// FRM. The first failed step returns null with a null element.
        /// </summary>
        private PdfForm? GetLayer(PdfName name, out PdfFormContent? layerContentElement)
        {
            layerContentElement = null;

            var topLevelForm = Get(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty);
            if (topLevelForm == null)
                return null;

            var frmForm = topLevelForm.Resources?.ExternalObjects.Get(FRMName, 0, out _) as PdfForm;
            if (frmForm == null)
                return null;

            var nForm = frmForm.Resources?.ExternalObjects.Get(name, 0, out _) as PdfForm;
            if (nForm == null)
                return null;

            // Uses the already loaded content when present, otherwise reads it for the field's
            // page; All searches nested elements as well.
            var topLevelContent = (PdfFormContent?)(topLevelForm.Content ?? topLevelForm.GetContent(field.Page, false)).Elements.All().FirstOrDefault(e => e.ElementType == PdfContentElementType.Form && ((PdfFormContent)e).Form == frmForm);
            if (topLevelContent == null)
                return null;

            var secondLevelContent = (PdfFormContent?)topLevelContent.Content.Elements.All().FirstOrDefault(e => e.ElementType == PdfContentElementType.Form && ((PdfFormContent)e).Form == nForm);
            if (secondLevelContent == null)
                return null;

            layerContentElement = secondLevelContent;
            return nForm;
        }

        public override string ToString()
        {
            // Shows the signature layer text when the field is signed, else the background layer,
            // and an empty string if that layer is not found.
            GetLayer(field.Value != null ? n2Name : n0Name, out var layerContentElement);

            return layerContentElement != null ? layerContentElement.Content.ToString() : string.Empty;
        }

        /// <summary>
        /// Default labels, null values so the getters fall back, labels on, text only, identity
        /// transforms.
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
            position = new PdfPoint(1.66, 0);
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
        /// Adds the label only when labels are on and the label is non-empty, and appends a
        /// trailing space to every line. For example, ("Reason: ", "Approval") gives "Reason:
        /// Approval ".
        /// </summary>
        private string GetLine(string label, string value)
        {
            var line = IncludeLabels && !string.IsNullOrEmpty(label) ? label + value : value;

            return line + " ";
        }

        /// <summary>
        /// Lines come in a fixed order: name, distinguished name, reason, location, date, version.
        /// Each value is taken from the appearance override, then the field value, then the signer.
        /// Values are trimmed, and blanks are skipped.
        /// </summary>
        private IList<string> GetLines(PdfSigner? signer, out string? dateLine)
        {
            dateLine = null;

            var lines = new List<string>(capacity: 6);

            var name1 = (Name ?? signer?.Name ?? string.Empty).Trim();

            if (!string.IsNullOrEmpty(name1))
                lines.Add(GetLine(NameLabel, name1));

            var distinguishedName1 = (DistinguishedName ?? signer?.DistinguishedName ?? string.Empty).Trim();

            if (!string.IsNullOrEmpty(distinguishedName1))
                lines.Add(GetLine(DistinguishedNameLabel, distinguishedName1));

            var reason1 = (Reason ?? signer?.Reason ?? string.Empty).Trim();

            if (!string.IsNullOrEmpty(reason1))
                lines.Add(GetLine(ReasonLabel, reason1));

            var loaction1 = (Location ?? signer?.Location ?? string.Empty).Trim();

            if (!string.IsNullOrEmpty(loaction1))
                lines.Add(GetLine(LocationLabel, loaction1));

            // An empty format suppresses the date, while null still formats it. The date line is
            // also returned through dateLine so the caller knows it was shown.
            if (DateFormat != string.Empty && (Date ?? signer?.Date) is DateTimeOffset date)
            {
                var dateValue = date.ToString(DateFormat, DateFormatProvider);

                dateLine = GetLine(DateLabel, dateValue);
                lines.Add(dateLine);
            }

            if (IncludeComponentVersion)
                lines.Add(GetLine(componentVersionLabel ?? (signer?.ApplicationName ?? "GemBox.Pdf") + " version: ", signer?.ApplicationVersion ?? ComponentInfo.Version));

            return lines;
        }

        #region Create appearance forms

        /// <summary>
        /// The top-level form only paints FRM. The second-level form is fully built before it is
        /// registered and painted.
        /// </summary>
        private PdfForm CreateTopLevel(PdfDocument document, PdfSize size, PdfSigner signer)
        {
            using (var context = OpenNewForm(document, size, out var form, out var resources))
            {
                PaintLayer(context, resources, FRMName, CreateSecondLevel(document, size, signer));

                return form;
            }
        }

        /// <summary>
        /// n0 is painted first so the later layers draw over the background; the order n1 to n4
        /// sets the stacking.
        /// </summary>
        private PdfForm CreateSecondLevel(PdfDocument document, PdfSize size, PdfSigner signer)
        {
            using (var context = OpenNewForm(document, size, out var form, out var resources))
            {
                PaintLayer(context, resources, n0Name, backgroundLayer ?? CreateLayer0(document, size));

                // Before the field has a signature value only the background appears, even with a
                // signer present.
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

                return form;
            }
        }

        /// <summary>
        /// Draws a form only when a background color is set, or when the border has width and
        /// either a color or an Inset or Beveled style, which shade without one. Border shading
        /// uses the background color, or white if none is set.
        /// </summary>
        private PdfForm CreateLayer0(PdfDocument document, PdfSize size)
        {
            var backgroundColor = BackgroundColor;
            var borderWidth = BorderWidth;
            var borderStyle = BorderStyle;
            var borderColor = BorderColor;

            if (backgroundColor != null || (borderWidth > 0 && (borderStyle == PdfBorderStyle.Inset || borderStyle == PdfBorderStyle.Beveled || borderColor != null)))
            {
                var form = new PdfForm(document, size);
                var content = form.Content;

                content.BeginEdit();

                PdfAppearance.DrawBackground(content, size, backgroundColor, FillOpacityCore, scaleSizeMinus: false);
                PdfAppearance.DrawBorder(content, size, borderColor, borderWidth, borderStyle, BorderDashPattern, StrokeOpacityCore, backgroundColor ?? PdfColors.White, scaleSizeMinus: false);

                content.EndEdit();

                return form;
            }

            // Otherwise the layer is an empty form whose content holds only a " DSBlank" comment.
            using (var context = OpenNewForm(document, size, out var form, out _))
            {
                context.Comment(" DSBlank");

                return form;
            }
        }

        /// <summary>
        /// Text is built unless the placement is IconOnly. CoerceTextPlacement then adjusts the
        /// placement for the text and icon actually available, since text can be null when no lines
        /// exist.
        /// </summary>
        private PdfForm CreateLayer2(PdfDocument document, PdfSize size, PdfSigner signer)
        {
            var icon = Icon;
            var form = new PdfForm(document, size);
            var content = form.Content;

            content.BeginEdit();

            var textPlacement = TextPlacement;

            using (var text = textPlacement != PdfTextPlacement.IconOnly ? CreateSignatureText(signer) : null)
            {
                textPlacement = PdfAppearance.CoerceTextPlacement(textPlacement, text, icon);

                // The scale condition depends on FontSize: zero scales Always (auto-size), a set
                // size scales IfTooBig when ShrinkTextOnOverflow is on and Never otherwise. Text
                // is anchored at the top left (0, 1).
                PdfAppearance.DrawTextAndIcon(content, size, text, icon, textPlacement,
                    textExtent: icon == null ? double.NaN : TextExtent,
                    borderPadding: GetBorderPadding(loose: false), scaleSizeMinus: false,
                    position: new Thickness(Position.X, Position.Y, 0, 0), scaleCondition: FontSize != 0 ? ShrinkTextOnOverflow ? PdfScaleCondition.IfTooBig : PdfScaleCondition.Never : PdfScaleCondition.Always,
                    scaleProportional: true, scaleAlignment: new PdfPoint(0, 1), scaleMinAlignment: new PdfPoint(0, 1),
                    lineGap: default, minLineGap: default,
                    iconScaleCondition: IconScaleCondition, iconScaleProportional: IconScaleProportional,
                    iconScaleAlignment: IconAlignment, iconMinScaleAlignment: IconAlignment,
                    iconScaleExtent: default);
            }

            content.EndEdit();

            return form;
        }

        /// <summary>
        /// Returns null when no line has content. In that case IsDateVisible is left untouched and
        /// the layer carries only the icon, if any.
        /// </summary>
        private PdfFormattedText? CreateSignatureText(PdfSigner signer)
        {
            var lines = GetLines(signer, out var dateLine);

            if (lines.Count == 0)
                return null;

            IsDateVisible = dateLine != null;

            var text = new PdfFormattedText();

            // Starts from the base text settings, then overrides line height and alignment with
            // this appearance's values.
            Text.InitializeFormattedText(text);

            text.LineHeight = LineHeight;
            text.TextAlignment = TextAlignment;

            // Every line but the last ends with a line break, so the text has no empty trailing
            // line.
            for (var i = 0; i < lines.Count - 1; i++)
                text.AppendLine(lines[i]);

            text.Append(lines[lines.Count - 1]);

            return text;
        }

        #endregion

        #region Content

        /// <summary>
        /// Creates a form of the given size and a writer for its content; callers dispose the
        /// context in a using block before returning the form.
        /// </summary>
        private static IPdfContentContext OpenNewForm(PdfDocument document, PdfSize size, out PdfForm form, out PdfContentResources resources)
        {
            form = new PdfForm(document, size);
            resources = form.Resources;

            return PdfContentProviderHelper.OpenContentWriter(form);
        }

        /// <summary>
        /// Saves the graphics state, applies the transform, registers the layer under its name and
        /// paints it, then restores. This keeps one layer's transform from affecting the next.
        /// </summary>
        private static void PaintLayer(IPdfContentContext context, PdfContentResources resources, PdfName layerName, PdfForm layer, PdfMatrix transform = default)
        {
            context.SaveGraphicsState();

            // Identity still writes an explicit identity cm, so each layer's paint sequence has
            // the same shape.
            if (transform.IsIdentity)
                context.ConcatTransform(1, 0, 0, 1, 0, 0);
            else
                context.ConcatTransform(transform.m11, transform.m12, transform.m21, transform.m22, transform.offsetX, transform.offsetY);

            // The resource is added before the paint so the painted form resolves by the name
            // GetLayer later searches for.
            resources.ExternalObjects.Add(layerName, layer);
            context.Paint(layer);

            context.RestoreGraphicsState();
        }

        #endregion

        #endregion
    }
}
