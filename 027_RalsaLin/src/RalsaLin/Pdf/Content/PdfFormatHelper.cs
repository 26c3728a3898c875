using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.GraphicsStateEntries;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    /// <summary>
    /// Holds no instance state; the only shared data is the read-only graphicsStateEntries table,
    /// and all other state lives in the providers, their format data and the caches passed in.
    /// </summary>
    static class PdfFormatHelper
    {
        #region Static

        /// <summary>
        /// Maps each graphics state dictionary key to the handler that copies that entry into a
        /// provider's format data, keyed by each handler's EntryInfo.Key; SetGraphicsStateEntries
        /// looks keys up here and skips any key without a handler. ToDictionary throws if two
        /// handlers report the same key, which would surface as a type initialization failure the
        /// first time this class is used. Supporting another entry means adding its handler to this
        /// array.
        /// </summary>
        internal static readonly IDictionary<PdfName, IPdfGraphicsStateEntryInfo> graphicsStateEntries =
            new IPdfGraphicsStateEntryInfo[] {
                new LW(),
                new LC(),
                new LJ(),
                new ML(),
                new D(),
                new RI(),
                new OP(),
                new op(),
                new OPM(),
                new Font(),
                new BG(),
                new BG2(),
                new UCR(),
                new UCR2(),
                new TR(),
                new TR2(),
                new HT(),
                new FL(),
                new SM(),
                new SA(),
                new BM(),
                new SMask(),
                new CA(),
                new FillAlphaEntry(),
                new AlphaSourceEntry(),
                new TextKnockoutEntry(),
                new UseBlackPTComp(),
                new HalftoneOriginEntry()
            }.ToDictionary(entry => entry.EntryInfo.Key, entry => entry);

        #endregion
        #region Methods

        #region Cache

        /// <summary>
        /// Replaces the provider's unsealed format data with the document format cache's instance
        /// for it, storing it through SetFormatDataField rather than the FormatData setter. Sealed
        /// data is left as it is, so only data that may still change goes through the cache lookup.
        /// </summary>
        public static void CacheFormatData(this IPdfContentFormatDataProvider provider)
        {
            var oldFormatData = provider.FormatData;
            if (!oldFormatData.IsSealed)
            {
                provider.SetFormatDataField(provider.Document.formatCache.GetOrAdd(oldFormatData));
            }
        }

        /// <summary>
        /// Same swap as the other overloads, but on a caller-owned field and against an explicitly
        /// given cache; the provider is only the extension receiver and is not read.
        /// </summary>
        public static void CacheFormatData(this IPdfContentFormatDataProvider provider, ref PdfContentFormatData formatDataField, PdfFormatDataCache formatCache)
        {
            if (!formatDataField.IsSealed)
            {
                formatDataField = formatCache.GetOrAdd(formatDataField);
            }
        }

        /// <summary>
        /// Swaps an unsealed caller-owned field for the instance the provider's document cache
        /// returns. WriteContentFormat calls this on the element's data before comparing it with
        /// the provider's, so the comparison sees the cached instance rather than a loose copy.
        /// </summary>
        public static void CacheFormatData(this IPdfContentFormatDataProvider provider, ref PdfContentFormatData formatDataField)
        {
            if (!formatDataField.IsSealed)
            {
                formatDataField = provider.Document.formatCache.GetOrAdd(formatDataField);
            }
        }

        /// <summary>
        /// Like the ref overload of CacheFormatData, but also returns the data; the field and the
        /// result are assigned together, so the returned object is always the one the field now
        /// holds.
        /// </summary>
        public static PdfContentFormatData GetCachedFormatData(this IPdfContentFormatDataProvider provider, ref PdfContentFormatData formatDataField)
        {
            var result = formatDataField;
            if (!result.IsSealed)
            {
                formatDataField = result = provider.Document.formatCache.GetOrAdd(result);
            }
            return result;
        }

        /// <summary>
        /// Caches only the fill part: an unsealed Fill is replaced by the cache's instance and
        /// stored straight back on the provider's FormatData, not through GetEditableFormatData,
        /// and the part held afterwards is returned.
        /// </summary>
        public static PdfFillFormatData GetCachedFillFormatData(this IPdfContentFormatDataProvider provider)
        {
            var result = provider.FormatData.Fill;
            if (!result.IsSealed)
            {
                provider.FormatData.Fill = result = provider.Document.formatCache.GetOrAdd(result);
            }
            return result;
        }

        /// <summary>
        /// Same pattern as GetCachedFillFormatData, applied to the stroke part.
        /// </summary>
        public static PdfStrokeFormatData GetCachedStrokeFormatData(this IPdfContentFormatDataProvider provider)
        {
            var result = provider.FormatData.Stroke;
            if (!result.IsSealed)
            {
                provider.FormatData.Stroke = result = provider.Document.formatCache.GetOrAdd(result);
            }
            return result;
        }

        /// <summary>
        /// Same pattern, applied to the text part.
        /// </summary>
        public static PdfTextFormatData GetCachedTextFormatData(this IPdfContentFormatDataProvider provider)
        {
            var result = provider.FormatData.Text;
            if (!result.IsSealed)
            {
                provider.FormatData.Text = result = provider.Document.formatCache.GetOrAdd(result);
            }
            return result;
        }

        /// <summary>
        /// Same pattern, applied to the device-independent part.
        /// </summary>
        public static PdfDeviceIndependentFormatData GetCachedDeviceIndependentFormatData(this IPdfContentFormatDataProvider provider)
        {
            var result = provider.FormatData.DeviceIndependent;
            if (!result.IsSealed)
            {
                provider.FormatData.DeviceIndependent = result = provider.Document.formatCache.GetOrAdd(result);
            }
            return result;
        }

        /// <summary>
        /// Same pattern, applied to the device-dependent part.
        /// </summary>
        public static PdfDeviceDependentFormatData GetCachedDeviceDependentFormatData(this IPdfContentFormatDataProvider provider)
        {
            var result = provider.FormatData.DeviceDependent;
            if (!result.IsSealed)
            {
                provider.FormatData.DeviceDependent = result = provider.Document.formatCache.GetOrAdd(result);
            }
            return result;
        }

        #endregion

        /// <summary>
        /// Assigns value to a caller-owned format field and reports whether it changed. An unsealed
        /// value is not looked up in the cache here; instead the provider is queued on the
        /// document's format cache through Enqueue. A sealed value is stored without queuing, and
        /// passing the value already stored returns false and queues nothing.
        /// </summary>
        public static bool SetFormatData(this IPdfContentFormatDataProvider provider, ref PdfContentFormatData field, PdfContentFormatData value)
        {
            if (field != value)
            {
                field = value;
                if (!value.IsSealed)
                {
                    provider.Document.formatCache.Enqueue(provider);
                }
                return true;
            }
            return false;
        }

        #region Fill

        /// <summary>
        /// Replaces the whole fill part. When the current device-independent data has AlphaSource
        /// set, the stored alpha is the complement of the given one, e.g. an alpha of 0.25 is
        /// stored as 0.75.
        /// </summary>
        public static void SetFillData(this IPdfContentFormatDataProvider provider, PdfFillFormatData value)
        {
            if (provider.FormatData.DeviceIndependent.AlphaSource)
            {
                // A sealed value may be shared, so it is cloned before its alpha is inverted; an
                // unsealed value is inverted in place, which the caller's own object also
                // reflects.
                if (value.IsSealed)
                {
                    value = value.Clone(null);
                }
                value.Alpha = 1 - value.Alpha;
            }

            // When the value equals the current fill, FormatData is not touched, so sealed
            // provider data is not cloned for nothing.
            if (provider.FormatData.Fill != value)
            {
                provider.GetEditableFormatData().Fill = value;
            }
        }

        /// <summary>
        /// Sets the fill colour space and resets the colour value to that space's InitialValue, as
        /// selecting a colour space does in PDF content. Returns true when the space changed, when
        /// the space was already current but the value was not initial (the value is reset anyway),
        /// or when only the Color entry flag had to be marked set; any of these means a write is
        /// needed.
        /// </summary>
        public static bool SetFillColorSpace(this IPdfContentFormatDataProvider provider, PdfColorSpace value, bool isEntrySet = true)
        {
            var fillData = provider.FormatData.Fill;
            if (fillData.ColorSpace != value)
            {
                // The editable part is kept in fillData so that space and value are set on the
                // same instance.
                fillData = provider.GetEditableFillFormatData();
                fillData.ColorSpace = value;
                fillData.ColorValue = value.InitialValue;
                return true;
            }
            
            if (!fillData.IsColorValueInitial)
            {
                provider.GetEditableFillFormatData().ColorValue = value.InitialValue;
                return true;
            }
            
            // An entry can hold a value without being marked set; with isEntrySet, marking the
            // flag alone counts as a change, so a value equal to the current one still reports
            // true the first time it is given explicitly.
            if (isEntrySet && fillData.IsNotSet(PdfFillFormatData.Entries.Color))
            {
                provider.GetEditableFillFormatData().Set(PdfFillFormatData.Entries.Color);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Changes only the colour value within the current space: true when the value differs by
        /// its Equals or when the Color entry is newly marked set, false otherwise.
        /// </summary>
        public static bool SetFillColorValue(this IPdfContentFormatDataProvider provider, PdfColorValue value, bool isEntrySet = true)
        {
            var fillData = provider.FormatData.Fill;
            if (!fillData.ColorValue.Equals(value))
            {
                provider.GetEditableFillFormatData().ColorValue = value;
                return true;
            }

            if (isEntrySet && fillData.IsNotSet(PdfFillFormatData.Entries.Color))
            {
                provider.GetEditableFillFormatData().Set(PdfFillFormatData.Entries.Color);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Sets space and value together and reports through the out flags which of them must be
        /// emitted; the bool result is true whenever either flag is.
        /// </summary>
        public static bool SetFillColor(this IPdfContentFormatDataProvider provider, PdfColorSpace colorSpace, PdfColorValue colorValue, out bool isColorSpaceChanged, out bool isColorValueChanged, bool isEntrySet = true)
        {
            var fillData = provider.FormatData.Fill;
            // A different space means both space and value must be written, even if the value
            // happens to equal the old one.
            if (fillData.ColorSpace != colorSpace)
            {
                fillData = provider.GetEditableFillFormatData();
                fillData.ColorSpace = colorSpace;
                fillData.ColorValue = colorValue;
                isColorSpaceChanged = true;
                isColorValueChanged = true;
                return true;
            }

            // Same space but a different value: only the value needs writing.
            if (!fillData.ColorValue.Equals(colorValue))
            {
                provider.GetEditableFillFormatData().ColorValue = colorValue;
                isColorSpaceChanged = false;
                isColorValueChanged = true;
                return true;
            }

            // When only the entry flag is new, both out flags are true, so the caller writes space
            // and value in full even though neither changed.
            if (isEntrySet && fillData.IsNotSet(PdfFillFormatData.Entries.Color))
            {
                provider.GetEditableFillFormatData().Set(PdfFillFormatData.Entries.Color);
                isColorSpaceChanged = true;
                isColorValueChanged = true;
                return true;
            }

            isColorSpaceChanged = false;
            isColorValueChanged = false;
            return false;
        }

        /// <summary>
        /// Splits a PdfColor into its Space and Value and discards the out flags, keeping only
        /// whether anything changed.
        /// </summary>
        public static bool SetFillColor(this IPdfContentFormatDataProvider provider, PdfColor value, bool isEntrySet = true)
        {
            bool isColorSpaceChanged, isColorValueChanged;
            return SetFillColor(provider, value.Space, value.Value, out isColorSpaceChanged, out isColorValueChanged, isEntrySet);
        }

        /// <summary>
        /// Compares alpha with PdfDoubleComparer.Default rather than ==, so that comparer's notion
        /// of equality decides what counts as a change. No AlphaSource inversion is applied here,
        /// unlike SetFillData.
        /// </summary>
        public static bool SetFillAlpha(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var fillData = provider.FormatData.Fill;
            if (!PdfDoubleComparer.Default.Equals(fillData.Alpha, value))
            {
                provider.GetEditableFillFormatData().Alpha = value;
                return true;
            }

            if (isEntrySet && fillData.IsNotSet(PdfFillFormatData.Entries.Alpha))
            {
                provider.GetEditableFillFormatData().Set(PdfFillFormatData.Entries.Alpha);
                return true;
            }

            return false;
        }

        #endregion
        #region Stroke

        /// <summary>
        /// Stroke counterpart of SetFillData: the same AlphaSource inversion, with sealed values
        /// cloned first, applies to the stroke alpha.
        /// </summary>
        public static void SetStrokeData(this IPdfContentFormatDataProvider provider, PdfStrokeFormatData value)
        {
            if (provider.FormatData.DeviceIndependent.AlphaSource)
            {
                if (value.IsSealed)
                {
                    value = value.Clone(null);
                }
                value.Alpha = 1 - value.Alpha;
            }

            if (provider.FormatData.Stroke != value)
            {
                provider.GetEditableFormatData().Stroke = value;
            }
        }

        /// <summary>
        /// Stroke counterpart of SetFillColorSpace; the colour value is reset to the space's
        /// InitialValue even when the space itself does not change.
        /// </summary>
        public static bool SetStrokeColorSpace(this IPdfContentFormatDataProvider provider, PdfColorSpace value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (strokeData.ColorSpace != value)
            {
                strokeData = provider.GetEditableStrokeFormatData();
                strokeData.ColorSpace = value;
                strokeData.ColorValue = value.InitialValue;
                return true;
            }
            
            if (!strokeData.IsColorValueInitial)
            {
                provider.GetEditableStrokeFormatData().ColorValue = value.InitialValue;
                return true;
            }
            
            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.Color))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Color);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Changes only the stroke colour value, true when it differs by Equals or when the Color
        /// entry is newly marked set.
        /// </summary>
        public static bool SetStrokeColorValue(this IPdfContentFormatDataProvider provider, PdfColorValue value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (!strokeData.ColorValue.Equals(value))
            {
                provider.GetEditableStrokeFormatData().ColorValue = value;
                return true;
            }

            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.Color))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Color);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Stroke counterpart of the fill SetFillColor with out flags; the same three cases set the
        /// flags the same way.
        /// </summary>
        public static bool SetStrokeColor(this IPdfContentFormatDataProvider provider, PdfColorSpace colorSpace, PdfColorValue colorValue, out bool isColorSpaceChanged, out bool isColorValueChanged, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (strokeData.ColorSpace != colorSpace)
            {
                strokeData = provider.GetEditableStrokeFormatData();
                strokeData.ColorSpace = colorSpace;
                strokeData.ColorValue = colorValue;
                isColorSpaceChanged = true;
                isColorValueChanged = true;
                return true;
            }

            if (!strokeData.ColorValue.Equals(colorValue))
            {
                provider.GetEditableStrokeFormatData().ColorValue = colorValue;
                isColorSpaceChanged = false;
                isColorValueChanged = true;
                return true;
            }
            
            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.Color))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Color);
                isColorSpaceChanged = true;
                isColorValueChanged = true;
                return true;
            }

            isColorSpaceChanged = false;
            isColorValueChanged = false;
            return false;
        }

        /// <summary>
        /// Splits the PdfColor and drops the out flags, keeping only whether anything changed.
        /// </summary>
        public static bool SetStrokeColor(this IPdfContentFormatDataProvider provider, PdfColor value, bool isEntrySet = true)
        {
            bool isColorSpaceChanged, isColorValueChanged;
            return SetStrokeColor(provider, value.Space, value.Value, out isColorSpaceChanged, out isColorValueChanged, isEntrySet);
        }

        /// <summary>
        /// Width, like the other double-valued stroke settings, is compared through
        /// PdfDoubleComparer.Default; the entry-set branch lets an element force out a width equal
        /// to the provider's current one.
        /// </summary>
        public static bool SetStrokeWidth(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (!PdfDoubleComparer.Default.Equals(strokeData.Width, value))
            {
                provider.GetEditableStrokeFormatData().Width = value;
                return true;
            }
            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.Width))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Width);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Enum-valued settings such as line cap compare with != and follow the same rule: a
        /// changed value or a newly set entry returns true.
        /// </summary>
        public static bool SetStrokeLineCap(this IPdfContentFormatDataProvider provider, PdfLineCap value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (strokeData.LineCap != value)
            {
                provider.GetEditableStrokeFormatData().LineCap = value;
                return true;
            }
            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.LineCap))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.LineCap);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Line join follows the same change-or-newly-set rule as line cap.
        /// </summary>
        public static bool SetStrokeLineJoin(this IPdfContentFormatDataProvider provider, PdfLineJoin value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (strokeData.LineJoin != value)
            {
                provider.GetEditableStrokeFormatData().LineJoin = value;
                return true;
            }

            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.LineJoin))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.LineJoin);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Miter limit is compared through PdfDoubleComparer.Default like width.
        /// </summary>
        public static bool SetStrokeMiterLimit(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (!PdfDoubleComparer.Default.Equals(strokeData.MiterLimit, value))
            {
                provider.GetEditableStrokeFormatData().MiterLimit = value;
                return true;
            }

            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.MiterLimit))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.MiterLimit);
                return true;
            }

            return false;
        }

        /// <summary>
        /// The dash pattern is compared with its != operator; the result rules match the other
        /// setters.
        /// </summary>
        public static bool SetStrokeDashPattern(this IPdfContentFormatDataProvider provider, PdfLineDashPattern value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (strokeData.DashPattern != value)
            {
                provider.GetEditableStrokeFormatData().DashPattern = value;
                return true;
            }
            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.DashPattern))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.DashPattern);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Stroke adjustment is a plain bool; WriteStrokeFormat only ever writes it into the
        /// graphics state.
        /// </summary>
        public static bool SetStrokeIsAdjusted(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (strokeData.IsAdjusted != value)
            {
                provider.GetEditableStrokeFormatData().IsAdjusted = value;
                return true;
            }

            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.IsAdjusted))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.IsAdjusted);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Stroke alpha is compared through PdfDoubleComparer.Default and, unlike SetStrokeData, is
        /// not inverted for AlphaSource.
        /// </summary>
        public static bool SetStrokeAlpha(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var strokeData = provider.FormatData.Stroke;
            if (!PdfDoubleComparer.Default.Equals(strokeData.Alpha, value))
            {
                provider.GetEditableStrokeFormatData().Alpha = value;
                return true;
            }

            if (isEntrySet && strokeData.IsNotSet(PdfStrokeFormatData.Entries.Alpha))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Alpha);
                return true;
            }

            return false;
        }

        #endregion
        #region Text

        /// <summary>
        /// Replaces the whole text part; unlike fill and stroke, no alpha handling applies.
        /// </summary>
        public static void SetTextData(this IPdfContentFormatDataProvider provider, PdfTextFormatData value)
        {
            if (provider.FormatData.Text != value)
            {
                provider.GetEditableFormatData().Text = value;
            }
        }

        /// <summary>
        /// Character spacing compares through PdfDoubleComparer.Default and returns true on a
        /// change or a newly set entry.
        /// </summary>
        public static bool SetTextCharacterSpacing(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textData.CharacterSpacing, value))
            {
                provider.GetEditableTextFormatData().CharacterSpacing = value;
                return true;
            }
            if (isEntrySet && textData.IsNotSet(PdfTextFormatData.Entries.CharacterSpacing))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.CharacterSpacing);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Word spacing follows the same rule as character spacing.
        /// </summary>
        public static bool SetTextWordSpacing(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textData.WordSpacing, value))
            {
                provider.GetEditableTextFormatData().WordSpacing = value;
                return true;
            }
            if (isEntrySet && textData.IsNotSet(PdfTextFormatData.Entries.WordSpacing))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.WordSpacing);
                return true;
            }

            return false;
        }

        /// <summary>
        /// HorizontalScaling is stored as a fraction; WriteTextFormat multiplies it by 100 when
        /// writing it out.
        /// </summary>
        public static bool SetTextHorizontalScaling(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textData.HorizontalScaling, value))
            {
                provider.GetEditableTextFormatData().HorizontalScaling = value;
                return true;
            }
            if (isEntrySet && textData.IsNotSet(PdfTextFormatData.Entries.HorizontalScaling))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.HorizontalScaling);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Leading follows the same compare-then-mark rule as the other text spacings.
        /// </summary>
        public static bool SetTextLeading(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textData.Leading, value))
            {
                provider.GetEditableTextFormatData().Leading = value;
                return true;
            }

            if (isEntrySet && textData.IsNotSet(PdfTextFormatData.Entries.Leading))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.Leading);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Font and size form one setting. A new font always takes the given size with it; with the
        /// same font only a size difference counts, compared with PdfDoubleComparer.Default; the
        /// single Font entry flag covers both.
        /// </summary>
        public static bool SetTextFont(this IPdfContentFormatDataProvider provider, PdfBasicFont font, double size, bool isEntrySet = true)
        {
            var textData = provider.FormatData.Text;
            if (textData.Font != font)
            {
                textData = provider.GetEditableTextFormatData();
                textData.Font = font;
                textData.Size = size;
                return true;
            }
            if (!PdfDoubleComparer.Default.Equals(textData.Size, size))
            {
                provider.GetEditableTextFormatData().Size = size;
                return true;
            }
            if (isEntrySet && textData.IsNotSet(PdfTextFormatData.Entries.Font))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.Font);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Rendering mode is compared with != and is the target of the fill, stroke and clip flag
        /// helpers below.
        /// </summary>
        public static bool SetTextRenderingMode(this IPdfContentFormatDataProvider provider, PdfRenderingMode value, bool isEntrySet = true)
        {
            var textData = provider.FormatData.Text;
            if (textData.RenderingMode != value)
            {
                provider.GetEditableTextFormatData().RenderingMode = value;
                return true;
            }
            if (isEntrySet && textData.IsNotSet(PdfTextFormatData.Entries.RenderingMode))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.RenderingMode);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Rise compares through PdfDoubleComparer.Default like the other text doubles.
        /// </summary>
        public static bool SetTextRise(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textData.Rise, value))
            {
                provider.GetEditableTextFormatData().Rise = value;
                return true;
            }

            if (isEntrySet && textData.IsNotSet(PdfTextFormatData.Entries.Rise))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.Rise);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Knockout is a bool; WriteTextFormat writes it only into the graphics state.
        /// </summary>
        public static bool SetTextKnockout(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var textData = provider.FormatData.Text;
            if (textData.Knockout != value)
            {
                provider.GetEditableTextFormatData().Knockout = value;
                return true;
            }

            if (isEntrySet && textData.IsNotSet(PdfTextFormatData.Entries.Knockout))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.Knockout);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Reads one flag of the rendering mode through PdfRenderingModeHelper; filling, stroking
        /// and clipping are separate flags of the same mode.
        /// </summary>
        public static bool GetTextIsFilled(this IPdfContentFormatDataProvider provider)
            => PdfRenderingModeHelper.IsSet(provider.FormatData.Text.RenderingMode, PdfRenderingModes.Fill);

        /// <summary>
        /// Changes one flag and writes the whole resulting mode back through SetTextRenderingMode
        /// with isEntrySet left true, so even an unchanged mode marks the RenderingMode entry set;
        /// the bool result is dropped.
        /// </summary>
        public static void SetTextIsFilled(this IPdfContentFormatDataProvider provider, bool value)
            => SetTextRenderingMode(provider, PdfRenderingModeHelper.Set(provider.FormatData.Text.RenderingMode, PdfRenderingModes.Fill, value));

        /// <summary>
        /// Reads the stroke flag of the current rendering mode.
        /// </summary>
        public static bool GetTextIsStroked(this IPdfContentFormatDataProvider provider)
            => PdfRenderingModeHelper.IsSet(provider.FormatData.Text.RenderingMode, PdfRenderingModes.Stroke);

        /// <summary>
        /// Toggles the stroke flag the same way SetTextIsFilled toggles the fill flag.
        /// </summary>
        public static void SetTextIsStroked(this IPdfContentFormatDataProvider provider, bool value)
            => SetTextRenderingMode(provider, PdfRenderingModeHelper.Set(provider.FormatData.Text.RenderingMode, PdfRenderingModes.Stroke, value));

        /// <summary>
        /// Reads the clip flag of the current rendering mode.
        /// </summary>
        public static bool GetTextIsClipped(this IPdfContentFormatDataProvider provider)
            => PdfRenderingModeHelper.IsSet(provider.FormatData.Text.RenderingMode, PdfRenderingModes.Clip);

        /// <summary>
        /// Toggles the clip flag, leaving fill and stroke flags as they are.
        /// </summary>
        public static void SetTextIsClipped(this IPdfContentFormatDataProvider provider, bool value)
            => SetTextRenderingMode(provider, PdfRenderingModeHelper.Set(provider.FormatData.Text.RenderingMode, PdfRenderingModes.Clip, value));

        #endregion
        #region Device Independent

        /// <summary>
        /// Replaces the whole device-independent part; a later SetFillData or SetStrokeData reads
        /// its AlphaSource.
        /// </summary>
        public static void SetDeviceIndependentData(this IPdfContentFormatDataProvider provider, PdfDeviceIndependentFormatData value)
        {
            if (provider.FormatData.DeviceIndependent != value)
            {
                provider.GetEditableFormatData().DeviceIndependent = value;
            }
        }

        /// <summary>
        /// Stores only the name carried by PdfColorRenderingIntent (its Value) and compares it with
        /// the stored name's Equals.
        /// </summary>
        public static bool SetDeviceIndependentRenderingIntent(this IPdfContentFormatDataProvider provider, PdfColorRenderingIntent value, bool isEntrySet = true)
        {
            var deviceIndependentData = provider.FormatData.DeviceIndependent;
            var name = value.Value;
            if (!deviceIndependentData.RenderingIntent.Equals(name))
            {
                provider.GetEditableDeviceIndependentFormatData().RenderingIntent = name;
                return true;
            }

            if (isEntrySet && deviceIndependentData.IsNotSet(PdfDeviceIndependentFormatData.Entries.RenderingIntent))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.RenderingIntent);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Blend mode and soft mask are arbitrary PDF objects; static object.Equals is used, so a
        /// null on either side compares without throwing and two nulls count as equal.
        /// </summary>
        public static bool SetDeviceIndependentBlendMode(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var deviceIndependentData = provider.FormatData.DeviceIndependent;
            if (!Equals(deviceIndependentData.BlendMode, value))
            {
                provider.GetEditableDeviceIndependentFormatData().BlendMode = value;
                return true;
            }

            if (isEntrySet && deviceIndependentData.IsNotSet(PdfDeviceIndependentFormatData.Entries.BlendMode))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.BlendMode);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Soft mask uses the same null-tolerant comparison as blend mode.
        /// </summary>
        public static bool SetDeviceIndependentSoftMask(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var deviceIndependentData = provider.FormatData.DeviceIndependent;
            if (!Equals(deviceIndependentData.SoftMask, value))
            {
                provider.GetEditableDeviceIndependentFormatData().SoftMask = value;
                return true;
            }

            if (isEntrySet && deviceIndependentData.IsNotSet(PdfDeviceIndependentFormatData.Entries.SoftMask))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.SoftMask);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Changing AlphaSource does not touch the alpha already stored in fill or stroke;
        /// SetFillData and SetStrokeData only consult it when a whole part is replaced, so the
        /// order of these calls affects the stored alpha.
        /// </summary>
        public static bool SetDeviceIndependentAlphaSource(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var deviceIndependentData = provider.FormatData.DeviceIndependent;
            if (deviceIndependentData.AlphaSource != value)
            {
                provider.GetEditableDeviceIndependentFormatData().AlphaSource = value;
                return true;
            }

            if (isEntrySet && deviceIndependentData.IsNotSet(PdfDeviceIndependentFormatData.Entries.AlphaSource))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.AlphaSource);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Black point compensation is a name compared through the stored value's Equals.
        /// </summary>
        public static bool SetDeviceIndependentBlackPointCompensation(this IPdfContentFormatDataProvider provider, PdfName value, bool isEntrySet = true)
        {
            var deviceIndependentData = provider.FormatData.DeviceIndependent;
            if (!deviceIndependentData.BlackPointCompensation.Equals(value))
            {
                provider.GetEditableDeviceIndependentFormatData().BlackPointCompensation = value;
                return true;
            }

            if (isEntrySet && deviceIndependentData.IsNotSet(PdfDeviceIndependentFormatData.Entries.BlackPointCompensation))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.BlackPointCompensation);
                return true;
            }

            return false;
        }

        #endregion
        #region Device Dependent

        /// <summary>
        /// Replaces the whole device-dependent part when it differs from the current one.
        /// </summary>
        public static void SetDeviceDependentData(this IPdfContentFormatDataProvider provider, PdfDeviceDependentFormatData value)
        {
            if (provider.FormatData.DeviceDependent != value)
            {
                provider.GetEditableFormatData().DeviceDependent = value;
            }
        }

        /// <summary>
        /// Fill overprint is a plain bool; WriteDeviceDependentFormat may still leave it out of the
        /// graphics state when it matches the stroke overprint.
        /// </summary>
        public static bool SetDeviceDependentOverprintFill(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (deviceDependentData.OverprintFill != value)
            {
                provider.GetEditableDeviceDependentFormatData().OverprintFill = value;
                return true;
            }
            
            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.OverprintFill))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.OverprintFill);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Stroke overprint follows the same change-or-newly-set rule.
        /// </summary>
        public static bool SetDeviceDependentOverprintStroke(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (deviceDependentData.OverprintStroke != value)
            {
                provider.GetEditableDeviceDependentFormatData().OverprintStroke = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.OverprintStroke))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.OverprintStroke);
                return true;
            }

            return false;
        }

        /// <summary>
        /// OverprintMode is an int compared exactly.
        /// </summary>
        public static bool SetDeviceDependentOverprintMode(this IPdfContentFormatDataProvider provider, int value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (deviceDependentData.OverprintMode != value)
            {
                provider.GetEditableDeviceDependentFormatData().OverprintMode = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.OverprintMode))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.OverprintMode);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Black generation, undercolour removal, transfer and halftone are object-valued and
        /// compared with static object.Equals, which tolerates nulls.
        /// </summary>
        public static bool SetDeviceDependentBlackGeneration(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (!Equals(deviceDependentData.BlackGeneration, value))
            {
                provider.GetEditableDeviceDependentFormatData().BlackGeneration = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.BlackGeneration))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.BlackGeneration);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Undercolour removal uses the same comparison as black generation.
        /// </summary>
        public static bool SetDeviceDependentUndercolorRemoval(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (!Equals(deviceDependentData.UndercolorRemoval, value))
            {
                provider.GetEditableDeviceDependentFormatData().UndercolorRemoval = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.UndercolorRemoval))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.UndercolorRemoval);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Transfer uses the same comparison; WriteDeviceDependentFormat picks its graphics state
        /// entry by comparing against DefaultName.
        /// </summary>
        public static bool SetDeviceDependentTransfer(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (!Equals(deviceDependentData.Transfer, value))
            {
                provider.GetEditableDeviceDependentFormatData().Transfer = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.Transfer))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.Transfer);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Halftone uses the same null-tolerant comparison.
        /// </summary>
        public static bool SetDeviceDependentHalftone(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (!Equals(deviceDependentData.Halftone, value))
            {
                provider.GetEditableDeviceDependentFormatData().Halftone = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.Halftone))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.Halftone);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Takes a non-nullable PdfPoint while the stored origin is nullable; the lifted != treats
        /// a missing stored origin as different, so the first origin given always counts as a
        /// change.
        /// </summary>
        public static bool SetDeviceDependentHalftoneOrigin(this IPdfContentFormatDataProvider provider, PdfPoint value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (deviceDependentData.HalftoneOrigin != value)
            {
                provider.GetEditableDeviceDependentFormatData().HalftoneOrigin = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.HalftoneOrigin))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.HalftoneOrigin);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Flatness compares through PdfDoubleComparer.Default; it is the only device-dependent
        /// setting WriteContentFormat can write as an operator.
        /// </summary>
        public static bool SetDeviceDependentFlatness(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (!PdfDoubleComparer.Default.Equals(deviceDependentData.Flatness, value))
            {
                provider.GetEditableDeviceDependentFormatData().Flatness = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.Flatness))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.Flatness);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Smoothness compares through PdfDoubleComparer.Default like flatness.
        /// </summary>
        public static bool SetDeviceDependentSmoothness(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var deviceDependentData = provider.FormatData.DeviceDependent;
            if (!PdfDoubleComparer.Default.Equals(deviceDependentData.Smoothness, value))
            {
                provider.GetEditableDeviceDependentFormatData().Smoothness = value;
                return true;
            }

            if (isEntrySet && deviceDependentData.IsNotSet(PdfDeviceDependentFormatData.Entries.Smoothness))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.Smoothness);
                return true;
            }

            return false;
        }

        #endregion

        #region WriteContentFormat

        /// <summary>
        /// Brings the provider, which stands for the formatting already in effect in the output, up
        /// to the element's format data for the kinds selected in formatTypes, writing only what
        /// differs. elementFormatData is cached first and written back through ref, so the
        /// element's field may afterwards hold the document's cached instance. Entries that exist
        /// only in graphics state dictionaries are gathered in one PdfGraphicsState that is
        /// deduplicated through graphicsStateCache and set once at the end; preferOperators makes
        /// entries that have an operator use it even when such a state is being built.
        /// </summary>
        public static void WriteContentFormat(this IPdfContentFormatDataProvider provider, PdfContentFormatTypes formatTypes, ref PdfContentFormatData elementFormatData, IPdfContentContext context, bool preferOperators, IDictionary<PdfGraphicsState, PdfGraphicsState> graphicsStateCache)
        {
            // None selects nothing, so the element's data is not even cached.
            if (formatTypes == PdfContentFormatTypes.None)
            {
                return;
            }

            provider.CacheFormatData(ref elementFormatData);
            var providerData = provider.FormatData;
            // Equal data means the provider already matches, so no part needs checking.
            if (elementFormatData == providerData)
            {
                return;
            }

            // Created only by the first entry that needs it; if it stays null, no graphics state
            // is set and every operator-capable entry in the second pass is written as an
            // operator.
            PdfGraphicsState graphicsState = null;
            // First pass: only entries that need a graphics state dictionary. It runs before the
            // second pass so that pass knows whether a state exists to fold operator-capable
            // entries into.
            if (formatTypes.IsSet(PdfContentFormatTypes.Fill))
            {
                if (elementFormatData.Fill != providerData.Fill)
                {
                    provider.WriteFillFormat(elementFormatData.Fill, ref graphicsState);
                }
                else
                {
                    formatTypes.Set(PdfContentFormatTypes.Fill, false);
                }
            }
            else if (formatTypes.IsSet(PdfContentFormatTypes.Opacity))
            {
                // When Fill is not selected but Opacity is, only the fill alpha is considered,
                // compared with a plain != rather than PdfDoubleComparer, and the fill colour is
                // left alone because the second pass checks only the Fill flag.
                if (elementFormatData.Fill.Alpha != providerData.Fill.Alpha)
                {
                    provider.WriteFillFormat(elementFormatData.Fill, ref graphicsState);
                }
            }

            if (formatTypes.IsSet(PdfContentFormatTypes.Stroke))
            {
                // A part whose data equals the provider's is skipped, which avoids running every
                // per-entry setter for it.
                if (elementFormatData.Stroke != providerData.Stroke)
                {
                    provider.WriteStrokeFormat(elementFormatData.Stroke, ref graphicsState);
                }
                else
                {
                    formatTypes.Set(PdfContentFormatTypes.Stroke, false);
                }
            }

            if (formatTypes.IsSet(PdfContentFormatTypes.Text))
            {
                if (elementFormatData.Text != providerData.Text)
                {
                    provider.WriteTextFormat(elementFormatData.Text, ref graphicsState);
                }
                else
                {
                    formatTypes.Set(PdfContentFormatTypes.Text, false);
                }
            }

            if (formatTypes.IsSet(PdfContentFormatTypes.DeviceIndependent))
            {
                if (elementFormatData.DeviceIndependent != providerData.DeviceIndependent)
                {
                    provider.WriteDeviceIndependentFormat(elementFormatData.DeviceIndependent, ref graphicsState);
                }
                else
                {
                    formatTypes.Set(PdfContentFormatTypes.DeviceIndependent, false);
                }
            }

            if (formatTypes.IsSet(PdfContentFormatTypes.DeviceDependent))
            {
                if (elementFormatData.DeviceDependent != providerData.DeviceDependent)
                {
                    provider.WriteDeviceDependentFormat(elementFormatData.DeviceDependent, ref graphicsState);
                }
                else
                {
                    formatTypes.Set(PdfContentFormatTypes.DeviceDependent, false);
                }
            }

            // Second pass: colour, line, text and rendering settings. The provider's setters run
            // here for other entries of the same parts, so the provider ends up updated by both
            // passes.
            if (formatTypes.IsSet(PdfContentFormatTypes.Fill))
            {
                // Fill colour always goes out through the colour space and the context; the
                // graphics state is not passed.
                provider.WriteFillFormat(elementFormatData.Fill, context);
            }

            if (formatTypes.IsSet(PdfContentFormatTypes.Stroke))
            {
                // Stroke, text, device-independent and device-dependent writers receive the
                // pending state and preferOperators; the fill writer does not.
                provider.WriteStrokeFormat(elementFormatData.Stroke, graphicsState, context, preferOperators);
            }

            if (formatTypes.IsSet(PdfContentFormatTypes.Text))
            {
                provider.WriteTextFormat(elementFormatData.Text, graphicsState, context, preferOperators);
            }

            if (formatTypes.IsSet(PdfContentFormatTypes.DeviceIndependent))
            {
                provider.WriteDeviceIndependentFormat(elementFormatData.DeviceIndependent, graphicsState, context, preferOperators);
            }

            if (formatTypes.IsSet(PdfContentFormatTypes.DeviceDependent))
            {
                provider.WriteDeviceDependentFormat(elementFormatData.DeviceDependent, graphicsState, context, preferOperators);
            }

            // Only now is the state complete; an equal state built for an earlier element is
            // reused from graphicsStateCache, so repeated formats refer to one state object.
            if (graphicsState != null)
            {
                context.SetGraphicsState(graphicsStateCache.GetOrAddCachedGraphicsState(graphicsState));
            }
        }

        #region WriteFormat

        /// <summary>
        /// As in every write helper here, the provider's setter both moves the provider to the
        /// element's value and decides whether to write: it reports true if the value differs or if
        /// the element has the entry marked set and the provider does not yet. Only fill alpha
        /// belongs to the graphics-state pass.
        /// </summary>
        private static void WriteFillFormat(this IPdfContentFormatDataProvider provider, PdfFillFormatData fill, ref PdfGraphicsState graphicsState)
        {
            var alpha = fill.Alpha;
            if (provider.SetFillAlpha(alpha, fill.IsSet(PdfFillFormatData.Entries.Alpha)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).ca = alpha;
            }
        }

        /// <summary>
        /// Stroke adjustment and stroke alpha both go only into the graphics state; whichever
        /// changes first creates it.
        /// </summary>
        private static void WriteStrokeFormat(this IPdfContentFormatDataProvider provider, PdfStrokeFormatData stroke, ref PdfGraphicsState graphicsState)
        {
            var isAdjusted = stroke.IsAdjusted;
            if (provider.SetStrokeIsAdjusted(isAdjusted, stroke.IsSet(PdfStrokeFormatData.Entries.IsAdjusted)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).SA = isAdjusted;
            }

            var alpha = stroke.Alpha;
            if (provider.SetStrokeAlpha(alpha, stroke.IsSet(PdfStrokeFormatData.Entries.Alpha)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).CA = alpha;
            }
        }

        /// <summary>
        /// Knockout is the only text setting that needs the graphics state.
        /// </summary>
        private static void WriteTextFormat(this IPdfContentFormatDataProvider provider, PdfTextFormatData text, ref PdfGraphicsState graphicsState)
        {
            var knockout = text.Knockout;
            if (provider.SetTextKnockout(knockout, text.IsSet(PdfTextFormatData.Entries.Knockout)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).TK = knockout;
            }
        }

        /// <summary>
        /// Blend mode, soft mask, alpha source and black point compensation are written only as
        /// graphics state entries, in that order. Writing AlphaSource here updates the provider's
        /// flag but does not re-invert any alpha already stored.
        /// </summary>
        private static void WriteDeviceIndependentFormat(this IPdfContentFormatDataProvider provider, PdfDeviceIndependentFormatData deviceIndependent, ref PdfGraphicsState graphicsState)
        {
            var blendMode = deviceIndependent.BlendMode;
            if (provider.SetDeviceIndependentBlendMode(blendMode, deviceIndependent.IsSet(PdfDeviceIndependentFormatData.Entries.BlendMode)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).BM = blendMode;
            }

            var softMask = deviceIndependent.SoftMask;
            if (provider.SetDeviceIndependentSoftMask(softMask, deviceIndependent.IsSet(PdfDeviceIndependentFormatData.Entries.SoftMask)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).SMask = softMask;
            }

            var alphaSource = deviceIndependent.AlphaSource;
            if (provider.SetDeviceIndependentAlphaSource(alphaSource, deviceIndependent.IsSet(PdfDeviceIndependentFormatData.Entries.AlphaSource)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).AIS = alphaSource;
            }

            var blackPointCompensation = deviceIndependent.BlackPointCompensation;
            if (provider.SetDeviceIndependentBlackPointCompensation(blackPointCompensation, deviceIndependent.IsSet(PdfDeviceIndependentFormatData.Entries.BlackPointCompensation)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).UseBlackPTComp = blackPointCompensation;
            }
        }

        /// <summary>
        /// Device-dependent entries with no operator form. Absent values (null objects, no halftone
        /// origin, NaN smoothness) are skipped before the setter runs, so the provider keeps its
        /// old value for them.
        /// </summary>
        private static void WriteDeviceDependentFormat(this IPdfContentFormatDataProvider provider, PdfDeviceDependentFormatData deviceDependent, ref PdfGraphicsState graphicsState)
        {
            // Stroke overprint is handled first because the fill overprint decision below reads it
            // back from the pending state.
            var overprintStroke = deviceDependent.OverprintStroke;
            if (provider.SetDeviceDependentOverprintStroke(overprintStroke, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.OverprintStroke)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).OP = overprintStroke;
            }

            var overprintFill = deviceDependent.OverprintFill;
            if (provider.SetDeviceDependentOverprintFill(overprintFill, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.OverprintFill)))
            {
                // The fill overprint is left out of the dictionary when it equals what the pending
                // state reports for the stroke overprint; in PDF an absent fill overprint takes
                // the stroke value. With no pending state the lifted comparison against null is
                // true, so the value is written. The provider is updated either way.
                if (overprintFill != (graphicsState?.OP))
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).op = overprintFill;
                }
            }

            var overprintMode = deviceDependent.OverprintMode;
            if (provider.SetDeviceDependentOverprintMode(overprintMode, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.OverprintMode)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).OPM = overprintMode;
            }

            var blackGeneration = deviceDependent.BlackGeneration;
            if (blackGeneration != null && provider.SetDeviceDependentBlackGeneration(blackGeneration, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.BlackGeneration)))
            {
                // Names and non-names go into different graphics state entries; a non-name is cast
                // to PdfBasicContainer, which throws InvalidCastException for any other object
                // type.
                if (blackGeneration.ObjectType != PdfBasicObjectType.Name)
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).BG = (PdfBasicContainer)blackGeneration;
                }
                else
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).BG2 = blackGeneration;
                }
            }

            var undercolorRemoval = deviceDependent.UndercolorRemoval;
            if (undercolorRemoval != null && provider.SetDeviceDependentUndercolorRemoval(undercolorRemoval, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.UndercolorRemoval)))
            {
                // Same split as black generation: a name goes into one entry, a container into the
                // other after the cast.
                if (undercolorRemoval.ObjectType != PdfBasicObjectType.Name)
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).UCR = (PdfBasicContainer)undercolorRemoval;
                }
                else
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).UCR2 = undercolorRemoval;
                }
            }

            var transfer = deviceDependent.Transfer;
            if (transfer != null && provider.SetDeviceDependentTransfer(transfer, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.Transfer)))
            {
                // Here the split is on the value rather than its type: DefaultName from
                // PdfDeviceIndependentFormatData goes into one entry and every other transfer
                // object into the other.
                if (!Equals(transfer, PdfDeviceIndependentFormatData.DefaultName))
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).TR = transfer;
                }
                else
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).TR2 = transfer;
                }
            }

            // Halftone objects of any type go into a single entry.
            var halftone = deviceDependent.Halftone;
            if (halftone != null && provider.SetDeviceDependentHalftone(halftone, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.Halftone)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).HT = halftone;
            }

            var halftoneOrigin = deviceDependent.HalftoneOrigin;
            // The nullable origin is unwrapped for the setter, but the nullable itself is stored
            // in the state.
            if (halftoneOrigin.HasValue && provider.SetDeviceDependentHalftoneOrigin(halftoneOrigin.Value, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.HalftoneOrigin)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).HTO = halftoneOrigin;
            }

            var smoothness = deviceDependent.Smoothness;
            // NaN smoothness is skipped: it is neither passed to the provider nor written.
            if (!double.IsNaN(smoothness) && provider.SetDeviceDependentSmoothness(smoothness, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.Smoothness)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).SM = smoothness;
            }
        }

        /// <summary>
        /// Writes the fill colour through the colour space itself, passing which of space and value
        /// changed along with the value.
        /// </summary>
        private static void WriteFillFormat(this IPdfContentFormatDataProvider provider, PdfFillFormatData fill, IPdfContentContext context)
        {
            var colorSpace = fill.ColorSpace;
            var colorValue = fill.ColorValue;

            bool isColorSpaceChanged, isColorValueChanged;
            if (provider.SetFillColor(colorSpace, colorValue, out isColorSpaceChanged, out isColorValueChanged, fill.IsSet(PdfFillFormatData.Entries.Color)))
            {
                colorSpace.SetFillColor(context, isColorSpaceChanged, isColorValueChanged, colorValue);
            }
        }

        /// <summary>
        /// Stroke colour goes through the colour space like fill colour. Width, cap, join, miter
        /// limit and dash pattern use an operator when preferOperators is set or no graphics state
        /// exists yet, and otherwise join the pending state.
        /// </summary>
        private static void WriteStrokeFormat(this IPdfContentFormatDataProvider provider, PdfStrokeFormatData stroke, PdfGraphicsState graphicsState, IPdfContentContext context, bool preferOperators)
        {
            var colorSpace = stroke.ColorSpace;
            var colorValue = stroke.ColorValue;
            bool isColorSpaceChanged, isColorValueChanged;
            if (provider.SetStrokeColor(colorSpace, colorValue, out isColorSpaceChanged, out isColorValueChanged, stroke.IsSet(PdfStrokeFormatData.Entries.Color)))
            {
                colorSpace.SetLineColor(context, isColorSpaceChanged, isColorValueChanged, colorValue);
            }

            var width = stroke.Width;
            if (provider.SetStrokeWidth(width, stroke.IsSet(PdfStrokeFormatData.Entries.Width)))
            {
                // No state is created in this pass, so when the first pass made none these entries
                // always become operators.
                if (preferOperators || graphicsState == null)
                {
                    context.SetLineWidth(width);
                }
                else
                {
                    graphicsState.LW = width;
                }
            }

            var lineCap = stroke.LineCap;
            if (provider.SetStrokeLineCap(lineCap, stroke.IsSet(PdfStrokeFormatData.Entries.LineCap)))
            {
                if (preferOperators || graphicsState == null)
                {
                    context.SetLineCap(lineCap);
                }
                else
                {
                    graphicsState.LC = lineCap;
                }
            }

            var lineJoin = stroke.LineJoin;
            if (provider.SetStrokeLineJoin(lineJoin, stroke.IsSet(PdfStrokeFormatData.Entries.LineJoin)))
            {
                if (preferOperators || graphicsState == null)
                {
                    context.SetLineJoin(lineJoin);
                }
                else
                {
                    graphicsState.LJ = lineJoin;
                }
            }

            var miterLimit = stroke.MiterLimit;
            if (provider.SetStrokeMiterLimit(miterLimit, stroke.IsSet(PdfStrokeFormatData.Entries.MiterLimit)))
            {
                if (preferOperators || graphicsState == null)
                {
                    context.SetLineMiterLimit(miterLimit);
                }
                else
                {
                    graphicsState.ML = miterLimit;
                }
            }

            var dashPattern = stroke.DashPattern;
            if (provider.SetStrokeDashPattern(dashPattern, stroke.IsSet(PdfStrokeFormatData.Entries.DashPattern)))
            {
                if (preferOperators || graphicsState == null)
                {
                    context.SetLineDashPattern(dashPattern);
                }
                else
                {
                    graphicsState.D = dashPattern;
                }
            }
        }

        /// <summary>
        /// Only the font can move into the graphics state; spacing, scaling, leading, rendering
        /// mode and rise always use operators.
        /// </summary>
        private static void WriteTextFormat(this IPdfContentFormatDataProvider provider, PdfTextFormatData text, PdfGraphicsState graphicsState, IPdfContentContext context, bool preferOperators)
        {
            var characterSpacing = text.CharacterSpacing;
            if (provider.SetTextCharacterSpacing(characterSpacing, text.IsSet(PdfTextFormatData.Entries.CharacterSpacing)))
            {
                context.SetTextCharacterSpacing(characterSpacing);
            }

            var wordSpacing = text.WordSpacing;
            if (provider.SetTextWordSpacing(wordSpacing, text.IsSet(PdfTextFormatData.Entries.WordSpacing)))
            {
                context.SetTextWordSpacing(wordSpacing);
            }

            var horizontalScaling = text.HorizontalScaling;
            if (provider.SetTextHorizontalScaling(horizontalScaling, text.IsSet(PdfTextFormatData.Entries.HorizontalScaling)))
            {
                // Stored as a fraction and written as a percentage, e.g. 0.85 becomes 85.
                context.SetTextHorizontalScaling(horizontalScaling * 100);
            }

            var leading = text.Leading;
            if (provider.SetTextLeading(leading, text.IsSet(PdfTextFormatData.Entries.Leading)))
            {
                context.SetTextLeading(leading);
            }

            var font = text.Font;
            var size = text.Size;
            // A null font is skipped entirely, so neither font nor size reaches the provider, even
            // if only the size differs.
            if (font != null && provider.SetTextFont(font, size, text.IsSet(PdfTextFormatData.Entries.Font)))
            {
                if (preferOperators || graphicsState == null)
                {
                    context.SetTextFont(font, size);
                }
                else
                {
                    // Font and size are recorded together in the state.
                    graphicsState.SetFont(font, size);
                }
            }

            var renderingMode = text.RenderingMode;
            if (provider.SetTextRenderingMode(renderingMode, text.IsSet(PdfTextFormatData.Entries.RenderingMode)))
            {
                context.SetTextRenderingMode(renderingMode);
            }

            var rise = text.Rise;
            if (provider.SetTextRise(rise, text.IsSet(PdfTextFormatData.Entries.Rise)))
            {
                context.SetTextRise(rise);
            }
        }

        /// <summary>
        /// The stored name is wrapped in a PdfColorRenderingIntent, so the setter compares the same
        /// name it stores and the value written is built from the element's data.
        /// </summary>
        private static void WriteDeviceIndependentFormat(this IPdfContentFormatDataProvider provider, PdfDeviceIndependentFormatData deviceIndependent, PdfGraphicsState graphicsState, IPdfContentContext context, bool preferOperators)
        {
            var renderingIntent = new PdfColorRenderingIntent(deviceIndependent.RenderingIntent);
            if (provider.SetDeviceIndependentRenderingIntent(renderingIntent, deviceIndependent.IsSet(PdfDeviceIndependentFormatData.Entries.RenderingIntent)))
            {
                if (preferOperators || graphicsState == null)
                {
                    context.SetColorRenderingIntent(renderingIntent);
                }
                else
                {
                    graphicsState.RI = renderingIntent;
                }
            }
        }

        /// <summary>
        /// Only flatness is handled in this pass; like the stroke settings it becomes an operator
        /// or a state entry depending on preferOperators and whether a state exists.
        /// </summary>
        private static void WriteDeviceDependentFormat(this IPdfContentFormatDataProvider provider, PdfDeviceDependentFormatData deviceDependent, PdfGraphicsState graphicsState, IPdfContentContext context, bool preferOperators)
        {
            var flatness = deviceDependent.Flatness;
            if (provider.SetDeviceDependentFlatness(flatness, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.Flatness)))
            {
                if (preferOperators || graphicsState == null)
                {
                    context.SetLineFlatness(flatness);
                }
                else
                {
                    graphicsState.FL = flatness;
                }
            }
        }

        #endregion

        /// <summary>
        /// Returns the instance already stored for an equal state, as judged by the dictionary's
        /// key comparer, or adds this one as both key and value and returns it, so equal graphics
        /// states are set as one object.
        /// </summary>
        internal static PdfGraphicsState GetOrAddCachedGraphicsState(this IDictionary<PdfGraphicsState, PdfGraphicsState> graphicsStateCache, PdfGraphicsState graphicsState)
        {
            PdfGraphicsState result;
            if (!graphicsStateCache.TryGetValue(graphicsState, out result))
            {
                graphicsStateCache.Add(graphicsState, result = graphicsState);
            }
            return result;
        }

        #endregion

        #region GraphicsStateEntries

        /// <summary>
        /// Copies a graphics state dictionary into the provider, one key at a time, each through
        /// the handler registered in graphicsStateEntries; keys without a handler are ignored.
        /// </summary>
        public static void SetGraphicsStateEntries(this IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            foreach (var key in state.Dictionary.Keys)
            {
                IPdfGraphicsStateEntryInfo entry;
                if (graphicsStateEntries.TryGetValue(key, out entry))
                {
                    // The whole state is passed along with the provider, so the handler fetches
                    // its own entry value.
                    entry.SetFormatDataValue(provider, state);
                }
            }
        }

        #endregion

        /// <summary>
        /// True when any bit of flags is set, so with a combined mask one matching part is enough,
        /// e.g. testing Fill against Fill|Stroke gives true.
        /// </summary>
        public static bool IsSet(this PdfContentFormatTypes types, PdfContentFormatTypes flags) => (types & flags) != 0;

        /// <summary>
        /// Computes and returns a new combination without modifying the receiver, so the result
        /// must be assigned for the change to take effect.
        /// </summary>
        public static PdfContentFormatTypes Set(this PdfContentFormatTypes types, PdfContentFormatTypes flags, bool value) => value ? (types | flags) : (types & ~flags);

        /// <summary>
        /// Central copy-on-write point: sealed data is cloned with a null argument to Clone, and
        /// the clone replaces the provider's FormatData through its setter before being returned;
        /// unsealed data is returned as is. Every editing setter above goes through here, so a
        /// sealed instance shared through the format cache is not changed by them.
        /// </summary>
        private static PdfContentFormatData GetEditableFormatData(this IPdfContentFormatDataProvider provider)
        {
            var formatData = provider.FormatData;
            if (formatData.IsSealed)
            {
                provider.FormatData = formatData = formatData.Clone(null);
            }

            return formatData;
        }

        /// <summary>
        /// The fill part is made editable on the already editable format data through
        /// GetEditableFill; the stroke, text and device helpers below follow the same two steps.
        /// </summary>
        private static PdfFillFormatData GetEditableFillFormatData(this IPdfContentFormatDataProvider provider) => provider.GetEditableFormatData().GetEditableFill();

        private static PdfStrokeFormatData GetEditableStrokeFormatData(this IPdfContentFormatDataProvider provider) => provider.GetEditableFormatData().GetEditableStroke();

        private static PdfTextFormatData GetEditableTextFormatData(this IPdfContentFormatDataProvider provider) => provider.GetEditableFormatData().GetEditableText();

        private static PdfDeviceIndependentFormatData GetEditableDeviceIndependentFormatData(this IPdfContentFormatDataProvider provider) => provider.GetEditableFormatData().GetEditableDeviceIndependent();

        private static PdfDeviceDependentFormatData GetEditableDeviceDependentFormatData(this IPdfContentFormatDataProvider provider) => provider.GetEditableFormatData().GetEditableDeviceDependent();

        #endregion
    }
}
