/*
 * Keeps an element's formatting in step with what a PDF content stream already holds, and writes
 * only the differences. The provider's FormatData is the state the stream currently has. Each Set*
 * helper compares one entry with a requested value, copies sealed data before editing it, and
 * reports whether anything changed. WriteContentFormat drives these helpers in two passes: first
 * the entries that exist only in a graphics state dictionary, then those that can be written as
 * operators or as dictionary entries. It ends by installing one deduplicated graphics state on the
 * context, while SetGraphicsStateEntries runs the other way and feeds an existing graphics state
 * back into the provider.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.GraphicsStateEntries;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Extension methods over IPdfContentFormatDataProvider. All mutable state lives on the
    /// provider and its document; the class itself holds only the read-only graphicsStateEntries
    /// table. Sealed format data is shared through the document's formatCache, so every editing
    /// path here clones it instead of writing into it.
    /// </summary>
    internal static class PdfFormatHelper
    {
        #region FormatData Cache

        /// <summary>
        /// Replaces the provider's own unsealed format data with whatever the document cache's
        /// GetOrAdd returns, and stores it through SetFormatDataField. Sealed data is left
        /// untouched, so a second call on the same provider does not repeat the cache lookup.
        /// </summary>
        public static void CacheFormatData(this IPdfContentFormatDataProvider provider)
        {
            var formatData = provider.FormatData;
            if (!formatData.IsSealed)
            {
                provider.SetFormatDataField(
                    provider.Document.formatCache.GetOrAdd(formatData));
            }
        }

        /// <summary>
        /// Works on a caller-held field against an explicitly passed cache rather than
        /// provider.Document's cache. The provider argument is not read at all. The field is
        /// replaced only while it is unsealed.
        /// </summary>
        public static void CacheFormatData(this IPdfContentFormatDataProvider provider, 
            ref PdfContentFormatData formatDataField, PdfFormatDataCache formatCache)
        {
            if (!formatDataField.IsSealed)
            {
                formatDataField = formatCache.GetOrAdd(formatDataField);
            }
        }

        /// <summary>
        /// Same steps as the previous overload, but it looks up provider.Document.formatCache. Only
        /// the ref field is replaced; the provider's own FormatData is not touched.
        /// </summary>
        public static void CacheFormatData(this IPdfContentFormatDataProvider provider, ref PdfContentFormatData formatDataField)
        {
            if (!formatDataField.IsSealed)
            {
                formatDataField = provider.Document.formatCache.GetOrAdd(formatDataField);
            }
        }

        /// <summary>
        /// A sealed field is returned directly. Otherwise the field is overwritten with the result
        /// of GetOrAdd and that result is returned, so afterwards the field and the return value
        /// are the same reference.
        /// </summary>
        public static PdfContentFormatData GetCachedFormatData(this IPdfContentFormatDataProvider provider, ref PdfContentFormatData formatDataField)
        {
            if (formatDataField.IsSealed)
            { return formatDataField; }

            return formatDataField = provider.Document.formatCache.GetOrAdd(formatDataField);
        }

        /// <summary>
        /// Resolves only the fill part through the document cache. The cached instance is written
        /// back into provider.FormatData.Fill, so the next call takes the sealed fast path. Unlike
        /// the setters further down, this does not clone FormatData first; it assigns Fill on
        /// whatever FormatData the provider currently holds.
        /// </summary>
        public static PdfFillFormatData GetCachedFillFormatData(this IPdfContentFormatDataProvider provider)
        {
            var fillFormatData = provider.FormatData.Fill;
            if (fillFormatData.IsSealed)
            { return fillFormatData; }

            return provider.FormatData.Fill = fillFormatData = provider.Document.formatCache.GetOrAdd(fillFormatData);
        }

        /// <summary>
        /// Same three steps as GetCachedFillFormatData, applied to the stroke part: return it if
        /// sealed, otherwise look it up in the cache and store the result back on
        /// FormatData.Stroke.
        /// </summary>
        public static PdfStrokeFormatData GetCachedStrokeFormatData(this IPdfContentFormatDataProvider provider)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (strokeFormatData.IsSealed)
            { return strokeFormatData; }

            return provider.FormatData.Stroke = strokeFormatData = provider.Document.formatCache.GetOrAdd(strokeFormatData);
        }

        /// <summary>
        /// Same pattern for the text part. After the first call FormatData.Text holds the cache's
        /// instance, so later calls return early.
        /// </summary>
        public static PdfTextFormatData GetCachedTextFormatData(this IPdfContentFormatDataProvider provider)
        {
            var textFormatData = provider.FormatData.Text;
            if (textFormatData.IsSealed)
            { return textFormatData; }

            return provider.FormatData.Text = textFormatData = provider.Document.formatCache.GetOrAdd(textFormatData);
        }

        /// <summary>
        /// Same pattern for the device-independent part, with the result stored back on
        /// FormatData.DeviceIndependent.
        /// </summary>
        public static PdfDeviceIndependentFormatData GetCachedDeviceIndependentFormatData(this IPdfContentFormatDataProvider provider)
        {
            var diFormatData = provider.FormatData.DeviceIndependent;
            if (diFormatData.IsSealed)
            { return diFormatData; }

            return provider.FormatData.DeviceIndependent = diFormatData = provider.Document.formatCache.GetOrAdd(diFormatData);
        }

        /// <summary>
        /// Same pattern for the device-dependent part, with the result stored back on
        /// FormatData.DeviceDependent.
        /// </summary>
        public static PdfDeviceDependentFormatData GetCachedDeviceDependentFormatData(this IPdfContentFormatDataProvider provider)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (ddFormatData.IsSealed)
            { return ddFormatData; }

            return provider.FormatData.DeviceDependent = ddFormatData = provider.Document.formatCache.GetOrAdd(ddFormatData);
        }

        #endregion
        #region FormatData Set

        /// <summary>
        /// Uses reference identity, so a distinct instance with equal contents still counts as a
        /// change and is assigned. Every replacement returns true, whether the new value is sealed
        /// or not. Passing the same reference again returns false and queues nothing.
        /// </summary>
        public static bool SetFormatData(this IPdfContentFormatDataProvider provider, ref PdfContentFormatData field, PdfContentFormatData value)
        {
            if (!ReferenceEquals(field, value))
            {
                field = value;
                // An unsealed value has not been through the cache yet. The provider is queued so
                // that the cache can deal with it later, and sealed values skip the queue.
                if (!value.IsSealed)
                {
                    provider.Document.formatCache.Enqueue(provider);
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Replaces the whole fill part at once. While the current DeviceIndependent.AlphaSource is
        /// on, the incoming alpha is stored inverted before the comparison; for example, 0.25 is
        /// stored as 0.75. The comparison therefore sees the inverted value, and a fill that
        /// already matches after inversion is not replaced.
        /// </summary>
        public static void SetFillData(this IPdfContentFormatDataProvider provider, PdfFillFormatData value)
        {
            if (provider.FormatData.DeviceIndependent.AlphaSource)	// Alpha is the shape itself, which means that _Alpha is treated as something like shape alpha.
            {
                // Inverting in place would change an instance that other holders may share through
                // the format cache, so a sealed value is cloned first.
                if (value.IsSealed)
                    value = value.Clone(); // Clone value when sealed
                value.Alpha = 1 - value.Alpha;
            }

            // Decides whether FormatData is copied at all. When the fill is unchanged, the
            // provider keeps its possibly sealed data and no clone is made.
            if (provider.FormatData.Fill != value)
            {
                provider.GetEditableFormatData().Fill = value;
            }
        }

        /// <summary>
        /// Sets the fill color space. A different space also resets the color value to that space's
        /// InitialValue, and passing the current space resets a non-initial value. Example: the
        /// space is already current and its value is not initial, so the first branch is skipped
        /// and the second resets the value and returns true.
        /// </summary>
        public static bool SetFillColorSpace(this IPdfContentFormatDataProvider provider, PdfColorSpace value, bool isEntrySet = true)
        {
            var fillFormatData = provider.FormatData.Fill;
            if (fillFormatData.ColorSpace != value)
            {
                // The local is reassigned to the editable part so that both assignments land on
                // the same copy. The reference read earlier may be sealed shared data.
                fillFormatData = provider.GetEditableFillFormatData();
                fillFormatData.ColorSpace = value;
                fillFormatData.ColorValue = value.InitialValue;
                return true;
            }
            if (!fillFormatData.IsColorValueInitial)
            {
                provider.GetEditableFillFormatData().ColorValue = value.InitialValue;
                return true;
            }
            // The third step appears in every setter. When the value already matches, isEntrySet
            // can still mark the Color entry as explicitly set. That counts as a change and
            // returns true, so a writer emits the entry even though the value did not move.
            if (isEntrySet && fillFormatData.IsNotSet(PdfFillFormatData.Entries.Color))
            {
                provider.GetEditableFillFormatData().Set(PdfFillFormatData.Entries.Color);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Compares with ColorValue.Equals and leaves ColorSpace as it is. A caller changing only
        /// the value must therefore pass one that fits the current space.
        /// </summary>
        public static bool SetFillColorValue(this IPdfContentFormatDataProvider provider, PdfColorValue value, bool isEntrySet = true)
        {
            var fillFormatData = provider.FormatData.Fill;
            if (!fillFormatData.ColorValue.Equals(value))
            {
                provider.GetEditableFillFormatData().ColorValue = value;
                return true;
            }
            if (isEntrySet && fillFormatData.IsNotSet(PdfFillFormatData.Entries.Color))
            {
                provider.GetEditableFillFormatData().Set(PdfFillFormatData.Entries.Color);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Unlike SetFillColorSpace, this keeps the supplied value instead of the space's
        /// InitialValue. The out flags tell the writer what to emit: a new space reports both as
        /// changed, and a new value in the same space reports only the value. Marking an unset
        /// Color entry also reports both, so a forced write emits the space and the value together.
        /// </summary>
        public static bool SetFillColor(this IPdfContentFormatDataProvider provider, PdfColorSpace colorSpace, PdfColorValue colorValue,
            out bool isColorSpaceChanged, out bool isColorValueChanged, bool isEntrySet = true)
        {
            var fillFormatData = provider.FormatData.Fill;
            if (fillFormatData.ColorSpace != colorSpace)
            {
                fillFormatData = provider.GetEditableFillFormatData();
                fillFormatData.ColorSpace = colorSpace;
                fillFormatData.ColorValue = colorValue;
                isColorSpaceChanged = true;
                isColorValueChanged = true;
                return true;
            }
            if (!fillFormatData.ColorValue.Equals(colorValue))
            {
                provider.GetEditableFillFormatData().ColorValue = colorValue;
                isColorSpaceChanged = false;
                isColorValueChanged = true;
                return true;
            }
            if (isEntrySet && fillFormatData.IsNotSet(PdfFillFormatData.Entries.Color))
            {
                provider.GetEditableFillFormatData().Set(PdfFillFormatData.Entries.Color);
                isColorSpaceChanged = true;
                isColorValueChanged = true;
                return true;
            }
            // Nothing changed and nothing needed marking, so both flags are cleared and the writer
            // emits nothing.
            isColorSpaceChanged = false;
            isColorValueChanged = false;
            return false;
        }

        /// <summary>
        /// Unpacks a PdfColor into its Space and Value and discards the two change flags, returning
        /// only whether anything changed.
        /// </summary>
        public static bool SetFillColor(this IPdfContentFormatDataProvider provider, PdfColor value, bool isEntrySet = true)
        {
            bool isSpaceChanged, isValueChanged;
            return provider.SetFillColor(value.Space, value.Value, out isSpaceChanged, out isValueChanged, isEntrySet);
        }

        /// <summary>
        /// Alpha is compared through PdfDoubleComparer.Default rather than ==, so that comparer
        /// decides whether a small numeric difference counts as a change. Every double-valued
        /// setter below compares the same way.
        /// </summary>
        public static bool SetFillAlpha(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var fillFormatData = provider.FormatData.Fill;
            if (!PdfDoubleComparer.Default.Equals(fillFormatData.Alpha, value))
            {
                provider.GetEditableFillFormatData().Alpha = value;
                return true;
            }
            if (isEntrySet && fillFormatData.IsNotSet(PdfFillFormatData.Entries.Alpha))
            {
                provider.GetEditableFillFormatData().Set(PdfFillFormatData.Entries.Alpha);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Stroke counterpart of SetFillData. While AlphaSource is on, the stroke alpha is stored
        /// inverted, for example 0.4 as 0.6. A sealed incoming value is cloned before the
        /// inversion, and the part is replaced only when it differs from the current stroke.
        /// </summary>
        public static void SetStrokeData(this IPdfContentFormatDataProvider provider, PdfStrokeFormatData value)
        {
            if (provider.FormatData.DeviceIndependent.AlphaSource)	// Alpha is the outline itself, which means that _Alpha is treated as something like outline alpha.
            {
                if (value.IsSealed)
                    value = value.Clone(); // Clone value when sealed
                value.Alpha = 1 - value.Alpha;
            }

            if (provider.FormatData.Stroke != value)
            {
                provider.GetEditableFormatData().Stroke = value;
            }
        }

        /// <summary>
        /// Stroke counterpart of SetFillColorSpace. A new space, or the same space with a
        /// non-initial value, leaves the stroke color at the space's InitialValue.
        /// </summary>
        public static bool SetStrokeColorSpace(this IPdfContentFormatDataProvider provider, PdfColorSpace value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (strokeFormatData.ColorSpace != value)
            {
                // Holds the editable copy so that ColorSpace and ColorValue are written to the
                // same instance and never to a sealed part.
                strokeFormatData = provider.GetEditableStrokeFormatData();
                strokeFormatData.ColorSpace = value;
                strokeFormatData.ColorValue = value.InitialValue;
                return true;
            }
            if (!strokeFormatData.IsColorValueInitial)
            {
                provider.GetEditableStrokeFormatData().ColorValue = value.InitialValue;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.Color))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Color);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Changes only the stroke color value and leaves the space as it is. Equality is decided
        /// by ColorValue.Equals.
        /// </summary>
        public static bool SetStrokeColorValue(this IPdfContentFormatDataProvider provider, PdfColorValue value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (!strokeFormatData.ColorValue.Equals(value))
            {
                provider.GetEditableStrokeFormatData().ColorValue = value;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.Color))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Color);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Stroke counterpart of SetFillColor, with the same out-flag rules. Marking an unset Color
        /// entry reports both flags as true, which makes WriteStrokeFormat pass a full change to
        /// SetLineColor.
        /// </summary>
        public static bool SetStrokeColor(this IPdfContentFormatDataProvider provider, PdfColorSpace colorSpace, PdfColorValue colorValue, out bool isColorSpaceChanged, out bool isColorValueChanged, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (strokeFormatData.ColorSpace != colorSpace)
            {
                strokeFormatData = provider.GetEditableStrokeFormatData();
                strokeFormatData.ColorSpace = colorSpace;
                strokeFormatData.ColorValue = colorValue;
                isColorSpaceChanged = true;
                isColorValueChanged = true;
                return true;
            }
            if (!strokeFormatData.ColorValue.Equals(colorValue))
            {
                provider.GetEditableStrokeFormatData().ColorValue = colorValue;
                isColorSpaceChanged = false;
                isColorValueChanged = true;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.Color))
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
        /// Unpacks a PdfColor into its Space and Value and drops the change flags, exactly like the
        /// fill overload.
        /// </summary>
        public static bool SetStrokeColor(this IPdfContentFormatDataProvider provider, PdfColor value, bool isEntrySet = true)
        {
            bool isSpaceChanged, isValueChanged;
            return provider.SetStrokeColor(value.Space, value.Value, out isSpaceChanged, out isValueChanged, isEntrySet);
        }

        /// <summary>
        /// Compares the width with PdfDoubleComparer. A changed width, or a newly marked Width
        /// entry, returns true, and that tells WriteStrokeFormat to emit it.
        /// </summary>
        public static bool SetStrokeWidth(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (!PdfDoubleComparer.Default.Equals(strokeFormatData.Width, value))
            {
                provider.GetEditableStrokeFormatData().Width = value;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.Width))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Width);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Line cap is compared with !=. Marking the LineCap entry when the value already matches
        /// still returns true.
        /// </summary>
        public static bool SetStrokeLineCap(this IPdfContentFormatDataProvider provider, PdfLineCap value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (strokeFormatData.LineCap != value)
            {
                provider.GetEditableStrokeFormatData().LineCap = value;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.LineCap))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.LineCap);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Line join is compared with !=. It follows the same value-then-entry order as the other
        /// stroke setters.
        /// </summary>
        public static bool SetStrokeLineJoin(this IPdfContentFormatDataProvider provider, PdfLineJoin value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (strokeFormatData.LineJoin != value)
            {
                provider.GetEditableStrokeFormatData().LineJoin = value;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.LineJoin))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.LineJoin);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Miter limit is a double and is compared through PdfDoubleComparer.Default.
        /// </summary>
        public static bool SetStrokeMiterLimit(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (!PdfDoubleComparer.Default.Equals(strokeFormatData.MiterLimit, value))
            {
                provider.GetEditableStrokeFormatData().MiterLimit = value;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.MiterLimit))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.MiterLimit);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Dash pattern is compared with !=. Whether two equal-looking patterns count as different
        /// depends on how PdfLineDashPattern defines that operator.
        /// </summary>
        public static bool SetStrokeDashPattern(this IPdfContentFormatDataProvider provider, PdfLineDashPattern value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (strokeFormatData.DashPattern != value)
            {
                provider.GetEditableStrokeFormatData().DashPattern = value;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.DashPattern))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.DashPattern);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets the stroke's IsAdjusted flag. WriteStrokeFormat uses the result to decide whether
        /// the graphics state gets an SA entry.
        /// </summary>
        public static bool SetStrokeIsAdjusted(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (strokeFormatData.IsAdjusted != value)
            {
                provider.GetEditableStrokeFormatData().IsAdjusted = value;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.IsAdjusted))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.IsAdjusted);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets the stroke alpha directly, without the AlphaSource inversion that SetStrokeData
        /// applies. It is compared through PdfDoubleComparer.
        /// </summary>
        public static bool SetStrokeAlpha(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var strokeFormatData = provider.FormatData.Stroke;
            if (!PdfDoubleComparer.Default.Equals(strokeFormatData.Alpha, value))
            {
                provider.GetEditableStrokeFormatData().Alpha = value;
                return true;
            }
            if (isEntrySet && strokeFormatData.IsNotSet(PdfStrokeFormatData.Entries.Alpha))
            {
                provider.GetEditableStrokeFormatData().Set(PdfStrokeFormatData.Entries.Alpha);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Replaces the whole text part when it differs. There is no alpha handling here, unlike
        /// the fill and stroke versions.
        /// </summary>
        public static void SetTextData(this IPdfContentFormatDataProvider provider, PdfTextFormatData value)
        {
            if (provider.FormatData.Text != value)
            {
                provider.GetEditableFormatData().Text = value;
            }
        }

        /// <summary>
        /// Sets character spacing, compared through PdfDoubleComparer. A true result makes
        /// WriteTextFormat emit it as an operator.
        /// </summary>
        public static bool SetTextCharacterSpacing(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textFormatData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textFormatData.CharacterSpacing, value))
            {
                provider.GetEditableTextFormatData().CharacterSpacing = value;
                return true;
            }
            if (isEntrySet && textFormatData.IsNotSet(PdfTextFormatData.Entries.CharacterSpacing))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.CharacterSpacing);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets word spacing with the same compare, edit and mark steps as character spacing.
        /// </summary>
        public static bool SetTextWordSpacing(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textFormatData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textFormatData.WordSpacing, value))
            {
                provider.GetEditableTextFormatData().WordSpacing = value;
                return true;
            }
            if (isEntrySet && textFormatData.IsNotSet(PdfTextFormatData.Entries.WordSpacing))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.WordSpacing);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Stores horizontal scaling as given. WriteTextFormat multiplies it by 100 when it emits
        /// the operator.
        /// </summary>
        public static bool SetTextHorizontalScaling(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textFormatData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textFormatData.HorizontalScaling, value))
            {
                provider.GetEditableTextFormatData().HorizontalScaling = value;
                return true;
            }
            if (isEntrySet && textFormatData.IsNotSet(PdfTextFormatData.Entries.HorizontalScaling))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.HorizontalScaling);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets text leading, compared through PdfDoubleComparer.
        /// </summary>
        public static bool SetTextLeading(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textFormatData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textFormatData.Leading, value))
            {
                provider.GetEditableTextFormatData().Leading = value;
                return true;
            }
            if (isEntrySet && textFormatData.IsNotSet(PdfTextFormatData.Entries.Leading))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.Leading);
                return true;
            }
            return false;
        }

        /// <summary>
        /// A different font reference replaces both the font and the size together. The same font
        /// with a different size edits only the size. Marking the Font entry covers the case where
        /// both already match. Example: same font, size 12 to 10, returns true from the second
        /// branch.
        /// </summary>
        public static bool SetTextFont(this IPdfContentFormatDataProvider provider, PdfBasicFont font, double size, bool isEntrySet = true)
        {
            var textFormatData = provider.FormatData.Text;
            if (textFormatData.Font != font)
            {
                textFormatData = provider.GetEditableTextFormatData();
                textFormatData.Font = font;
                textFormatData.Size = size;
                return true;
            }
            if (!PdfDoubleComparer.Default.Equals(textFormatData.Size, size))
            {
                provider.GetEditableTextFormatData().Size = size;
                return true;
            }
            if (isEntrySet && textFormatData.IsNotSet(PdfTextFormatData.Entries.Font))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.Font);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Rendering mode is compared with !=. The flag helpers below route their changes through
        /// this setter.
        /// </summary>
        public static bool SetTextRenderingMode(this IPdfContentFormatDataProvider provider, PdfRenderingMode value, bool isEntrySet = true)
        {
            var textFormatData = provider.FormatData.Text;
            if (textFormatData.RenderingMode != value)
            {
                provider.GetEditableTextFormatData().RenderingMode = value;
                return true;
            }
            if (isEntrySet && textFormatData.IsNotSet(PdfTextFormatData.Entries.RenderingMode))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.RenderingMode);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets text rise, compared through PdfDoubleComparer.
        /// </summary>
        public static bool SetTextRise(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var textFormatData = provider.FormatData.Text;
            if (!PdfDoubleComparer.Default.Equals(textFormatData.Rise, value))
            {
                provider.GetEditableTextFormatData().Rise = value;
                return true;
            }
            if (isEntrySet && textFormatData.IsNotSet(PdfTextFormatData.Entries.Rise))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.Rise);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets the Knockout flag. WriteTextFormat uses the result to decide whether the graphics
        /// state gets a TK entry.
        /// </summary>
        public static bool SetTextKnockout(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var textFormatData = provider.FormatData.Text;
            if (textFormatData.Knockout != value)
            {
                provider.GetEditableTextFormatData().Knockout = value;
                return true;
            }
            if (isEntrySet && textFormatData.IsNotSet(PdfTextFormatData.Entries.Knockout))
            {
                provider.GetEditableTextFormatData().Set(PdfTextFormatData.Entries.Knockout);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Tests only the Fill flag of the current rendering mode and ignores the Stroke and Clip
        /// flags.
        /// </summary>
        public static bool GetTextIsFilled(this IPdfContentFormatDataProvider provider)
        {
            return provider.FormatData.Text.RenderingMode.IsSet(PdfRenderingModes.Fill);
        }

        /// <summary>
        /// Builds the new mode by switching only the Fill flag on the current mode, then hands it
        /// to SetTextRenderingMode. Its default isEntrySet marks the entry as set even when the
        /// flag was already in that state.
        /// </summary>
        public static void SetTextIsFilled(this IPdfContentFormatDataProvider provider, bool value)
        {
            provider.SetTextRenderingMode(provider.FormatData.Text.RenderingMode.Set(PdfRenderingModes.Fill, value));
        }

        /// <summary>
        /// Tests only the Stroke flag of the current rendering mode.
        /// </summary>
        public static bool GetTextIsStroked(this IPdfContentFormatDataProvider provider)
        {
            return provider.FormatData.Text.RenderingMode.IsSet(PdfRenderingModes.Stroke);
        }

        /// <summary>
        /// Switches only the Stroke flag and keeps Fill and Clip as they are, then goes through
        /// SetTextRenderingMode.
        /// </summary>
        public static void SetTextIsStroked(this IPdfContentFormatDataProvider provider, bool value)
        {
            provider.SetTextRenderingMode(provider.FormatData.Text.RenderingMode.Set(PdfRenderingModes.Stroke, value));
        }

        /// <summary>
        /// Tests only the Clip flag of the current rendering mode.
        /// </summary>
        public static bool GetTextIsClipped(this IPdfContentFormatDataProvider provider)
        {
            return provider.FormatData.Text.RenderingMode.IsSet(PdfRenderingModes.Clip);
        }

        /// <summary>
        /// Switches only the Clip flag on the current mode and stores the result through
        /// SetTextRenderingMode.
        /// </summary>
        public static void SetTextIsClipped(this IPdfContentFormatDataProvider provider, bool value)
        {
            provider.SetTextRenderingMode(provider.FormatData.Text.RenderingMode.Set(PdfRenderingModes.Clip, value));
        }

        /// <summary>
        /// Replaces the whole device-independent part when it differs, cloning a sealed FormatData
        /// first.
        /// </summary>
        public static void SetDeviceIndependentData(this IPdfContentFormatDataProvider provider, PdfDeviceIndependentFormatData value)
        {
            if (provider.FormatData.DeviceIndependent != value)
            {
                provider.GetEditableFormatData().DeviceIndependent = value;
            }
        }

        /// <summary>
        /// Unwraps the intent to its Value and compares that against the stored RenderingIntent.
        /// The part stores the unwrapped value, not the PdfColorRenderingIntent.
        /// </summary>
        public static bool SetDeviceIndependentRenderingIntent(this IPdfContentFormatDataProvider provider, PdfColorRenderingIntent value, bool isEntrySet = true)
        {
            var diFormatData = provider.FormatData.DeviceIndependent;
            var name = value.Value;
            if (!diFormatData.RenderingIntent.Equals(name))
            {
                provider.GetEditableDeviceIndependentFormatData().RenderingIntent = name;
                return true;
            }
            if (isEntrySet && diFormatData.IsNotSet(PdfDeviceIndependentFormatData.Entries.RenderingIntent))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.RenderingIntent);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Blend mode is compared with the stored object's Equals. A change, or a newly marked
        /// entry, returns true, and that makes the first pass write it into the graphics state.
        /// </summary>
        public static bool SetDeviceIndependentBlendMode(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var diFormatData = provider.FormatData.DeviceIndependent;
            if (!diFormatData.BlendMode.Equals(value))
            {
                provider.GetEditableDeviceIndependentFormatData().BlendMode = value;
                return true;
            }
            if (isEntrySet && diFormatData.IsNotSet(PdfDeviceIndependentFormatData.Entries.BlendMode))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.BlendMode);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Soft mask is compared the same way as the blend mode and is written only through the
        /// graphics state.
        /// </summary>
        public static bool SetDeviceIndependentSoftMask(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var diFormatData = provider.FormatData.DeviceIndependent;
            if (!diFormatData.SoftMask.Equals(value))
            {
                provider.GetEditableDeviceIndependentFormatData().SoftMask = value;
                return true;
            }
            if (isEntrySet && diFormatData.IsNotSet(PdfDeviceIndependentFormatData.Entries.SoftMask))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.SoftMask);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Changing AlphaSource also changes how later SetFillData and SetStrokeData calls store
        /// alpha, because both read this flag before storing.
        /// </summary>
        public static bool SetDeviceIndependentAlphaSource(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var diFormatData = provider.FormatData.DeviceIndependent;
            if (diFormatData.AlphaSource != value)
            {
                provider.GetEditableDeviceIndependentFormatData().AlphaSource = value;
                return true;
            }
            if (isEntrySet && diFormatData.IsNotSet(PdfDeviceIndependentFormatData.Entries.AlphaSource))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.AlphaSource);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Compares the stored name with Equals. A true result puts the value into the state's
        /// UseBlackPTComp entry during the first pass.
        /// </summary>
        public static bool SetDeviceIndependentBlackPointCompensation(this IPdfContentFormatDataProvider provider, PdfName value, bool isEntrySet = true)
        {
            var diFormatData = provider.FormatData.DeviceIndependent;
            if (!diFormatData.BlackPointCompensation.Equals(value))
            {
                provider.GetEditableDeviceIndependentFormatData().BlackPointCompensation = value;
                return true;
            }
            if (isEntrySet && diFormatData.IsNotSet(PdfDeviceIndependentFormatData.Entries.BlackPointCompensation))
            {
                provider.GetEditableDeviceIndependentFormatData().Set(PdfDeviceIndependentFormatData.Entries.BlackPointCompensation);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Replaces the whole device-dependent part when it differs, cloning a sealed FormatData
        /// first.
        /// </summary>
        public static void SetDeviceDependentData(this IPdfContentFormatDataProvider provider, PdfDeviceDependentFormatData value)
        {
            if (provider.FormatData.DeviceDependent != value)
            {
                provider.GetEditableFormatData().DeviceDependent = value;
            }
        }

        /// <summary>
        /// Sets the fill overprint flag. In the first pass its change can produce an op entry.
        /// </summary>
        public static bool SetDeviceDependentOverprintFill(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (ddFormatData.OverprintFill != value)
            {
                provider.GetEditableDeviceDependentFormatData().OverprintFill = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.OverprintFill))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.OverprintFill);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets the stroke overprint flag. In the first pass it becomes the OP entry.
        /// </summary>
        public static bool SetDeviceDependentOverprintStroke(this IPdfContentFormatDataProvider provider, bool value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (ddFormatData.OverprintStroke != value)
            {
                provider.GetEditableDeviceDependentFormatData().OverprintStroke = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.OverprintStroke))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.OverprintStroke);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Overprint mode is an int compared with !=.
        /// </summary>
        public static bool SetDeviceDependentOverprintMode(this IPdfContentFormatDataProvider provider, int value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (ddFormatData.OverprintMode != value)
            {
                provider.GetEditableDeviceDependentFormatData().OverprintMode = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.OverprintMode))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.OverprintMode);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Uses the static object Equals, so a null on either side compares without throwing. The
        /// same holds for UndercolorRemoval, Transfer and Halftone below.
        /// </summary>
        public static bool SetDeviceDependentBlackGeneration(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (!Equals(ddFormatData.BlackGeneration, value))
            {
                provider.GetEditableDeviceDependentFormatData().BlackGeneration = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.BlackGeneration))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.BlackGeneration);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets undercolor removal. WriteDeviceDependentFormat decides between UCR and UCR2 by the
        /// value's object type.
        /// </summary>
        public static bool SetDeviceDependentUndercolorRemoval(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (!Equals(ddFormatData.UndercolorRemoval, value))
            {
                provider.GetEditableDeviceDependentFormatData().UndercolorRemoval = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.UndercolorRemoval))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.UndercolorRemoval);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets the transfer object. The writer decides between TR and TR2 by comparing it with
        /// DefaultName.
        /// </summary>
        public static bool SetDeviceDependentTransfer(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (!Equals(ddFormatData.Transfer, value))
            {
                provider.GetEditableDeviceDependentFormatData().Transfer = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.Transfer))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.Transfer);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sets the halftone object, compared with static Equals.
        /// </summary>
        public static bool SetDeviceDependentHalftone(this IPdfContentFormatDataProvider provider, PdfBasicObject value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (!Equals(ddFormatData.Halftone, value))
            {
                provider.GetEditableDeviceDependentFormatData().Halftone = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.Halftone))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.Halftone);
                return true;
            }
            return false;
        }

        /// <summary>
        /// The halftone origin is a PdfPoint compared with !=. The writer only calls this when the
        /// target's nullable origin has a value.
        /// </summary>
        public static bool SetDeviceDependentHalftoneOrigin(this IPdfContentFormatDataProvider provider, PdfPoint value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (ddFormatData.HalftoneOrigin != value)
            {
                provider.GetEditableDeviceDependentFormatData().HalftoneOrigin = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.HalftoneOrigin))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.HalftoneOrigin);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Flatness is compared through PdfDoubleComparer. It can be emitted as an operator or as
        /// an FL entry.
        /// </summary>
        public static bool SetDeviceDependentFlatness(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (!PdfDoubleComparer.Default.Equals(ddFormatData.Flatness, value))
            {
                provider.GetEditableDeviceDependentFormatData().Flatness = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.Flatness))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.Flatness);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Smoothness is compared through PdfDoubleComparer. The writer skips NaN targets before
        /// calling this.
        /// </summary>
        public static bool SetDeviceDependentSmoothness(this IPdfContentFormatDataProvider provider, double value, bool isEntrySet = true)
        {
            var ddFormatData = provider.FormatData.DeviceDependent;
            if (!PdfDoubleComparer.Default.Equals(ddFormatData.Smoothness, value))
            {
                provider.GetEditableDeviceDependentFormatData().Smoothness = value;
                return true;
            }
            if (isEntrySet && ddFormatData.IsNotSet(PdfDeviceDependentFormatData.Entries.Smoothness))
            {
                provider.GetEditableDeviceDependentFormatData().Set(PdfDeviceDependentFormatData.Entries.Smoothness);
                return true;
            }
            return false;
        }

        #endregion
        #region FormatData Writings

        /// <summary>
        ///  This method is used to write formatting features in a content stream. Differences in format are written into the content stream;
        ///  any other formats in the content stream is inherited.
        /// </summary>
        /// <param name="formatTypes">Specifies formats which are needed to be written.</param>
        /// <param name="context">The content stream into which format is recorded.</param>
        /// <param name="elementFormatData">Specifies a cached format data that is used when the format differs from that of the content stream.
        /// This instance will be updated with the itself one when it is not equal to it or a part of its instances.</param>
        /// <param name="preferOperators">
        /// Specifies whether the operators (TL, Tf, Tr, Ts, Tw, se) are prefered 
        /// or the entries (LW, LC, LJ, ML, D, RI, FL) are prefered.
        /// </param>
        /// <param name="graphicsStateCache">Cache for graphics states.</param>
        public static void WriteContentFormat(this IPdfContentFormatDataProvider provider, PdfContentFormatTypes formatTypes, ref PdfContentFormatData elementFormatData,
            IPdfContentContext context, bool preferOperators, IDictionary<PdfGraphicsState, PdfGraphicsState> graphicsStateCache)
        {
            // An empty request returns at once and leaves elementFormatData as it was, including
            // uncached.
            if (formatTypes == 0)
            { return; }

            // Caching first lets the next check match cheaply when the stream already holds
            // exactly this format. The caller's field is updated through ref.
            CacheFormatData(provider, ref elementFormatData);

            // localFormatData is read once, so the part comparisons below use the stream state as
            // it stood before this call's setters edit or clone the provider's data.
            var localFormatData = provider.FormatData;
            // Nothing differs, so no operator or graphics state is written.
            if (elementFormatData == localFormatData)
            { return; }

            // Created lazily by the first-pass writers. It stays null when no dictionary-only
            // entry changed, and the second pass then has to use operators.
            PdfGraphicsState graphicsState = null;

            // First pass: entries that exist only in a graphics state dictionary. A part equal to
            // the stream's part is cleared from formatTypes here, so the second pass skips it
            // entirely.
            if (formatTypes.IsSet(PdfContentFormatTypes.Fill))
            {
                if (elementFormatData.Fill != localFormatData.Fill)
                {
                    provider.WriteFillFormat(elementFormatData.Fill, ref graphicsState);
                }
                else
                {
                    formatTypes = formatTypes.Set(PdfContentFormatTypes.Fill, false);
                }
            }
            else if (formatTypes.IsSet(PdfContentFormatTypes.Opacity) && elementFormatData.Fill.Alpha != localFormatData.Fill.Alpha)
            {
                // Opacity without Fill writes only the fill alpha through the graphics state. Fill
                // remains cleared in formatTypes, so the second pass does not touch fill colors.
                provider.WriteFillFormat(elementFormatData.Fill, ref graphicsState);
            }

            // Same first-pass step for the stroke part: write SA and CA if they differ, otherwise
            // drop Stroke from formatTypes.
            if (formatTypes.IsSet(PdfContentFormatTypes.Stroke))
            {
                if (elementFormatData.Stroke != localFormatData.Stroke)
                {
                    provider.WriteStrokeFormat(elementFormatData.Stroke, ref graphicsState);
                }
                else
                {
                    formatTypes = formatTypes.Set(PdfContentFormatTypes.Stroke, false);
                }
            }

            // First-pass step for the text part, which contributes only TK.
            if (formatTypes.IsSet(PdfContentFormatTypes.Text))
            {
                if (elementFormatData.Text != localFormatData.Text)
                {
                    provider.WriteTextFormat(elementFormatData.Text, ref graphicsState);
                }
                else
                {
                    formatTypes = formatTypes.Set(PdfContentFormatTypes.Text, false);
                }
            }

            // First-pass step for the device-independent part: BM, SMask, AIS and UseBlackPTComp.
            if (formatTypes.IsSet(PdfContentFormatTypes.DeviceIndependent))
            {
                if (elementFormatData.DeviceIndependent != localFormatData.DeviceIndependent)
                {
                    provider.WriteDeviceIndependentFormat(elementFormatData.DeviceIndependent, ref graphicsState);
                }
                else
                {
                    formatTypes = formatTypes.Set(PdfContentFormatTypes.DeviceIndependent, false);
                }
            }

            // First-pass step for the device-dependent part. Most of its entries have no operator
            // form.
            if (formatTypes.IsSet(PdfContentFormatTypes.DeviceDependent))
            {
                if (elementFormatData.DeviceDependent != localFormatData.DeviceDependent)
                {
                    provider.WriteDeviceDependentFormat(elementFormatData.DeviceDependent, ref graphicsState);
                }
                else
                {
                    formatTypes = formatTypes.Set(PdfContentFormatTypes.DeviceDependent, false);
                }
            }

            // Second pass. It runs after the first because it can only reuse a state the first
            // pass created and never creates one itself. Fill color has no dictionary form and
            // always goes through its color space.
            if (formatTypes.IsSet(PdfContentFormatTypes.Fill))
            {
                provider.WriteFillFormat(elementFormatData.Fill, context);
            }
            // Stroke color, width, cap, join, miter limit and dash pattern. These become
            // operators, or entries of graphicsState when it exists and preferOperators is false.
            if (formatTypes.IsSet(PdfContentFormatTypes.Stroke))
            {
                provider.WriteStrokeFormat(elementFormatData.Stroke, graphicsState, context, preferOperators);
            }
            // Text spacing, leading, scaling, rendering mode and rise are always written as
            // operators. Only the font may go into the state.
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

            // Equal states from many elements are collapsed to one instance through
            // graphicsStateCache before SetGraphicsState installs it on the context.
            if (graphicsState != null)
            {
                context.SetGraphicsState(graphicsStateCache.GetOrAddCachedGraphicsState(graphicsState));
            }
        }

        /// <summary>
        /// Each first-pass writer calls the matching setter with the target value and the target's
        /// own IsSet flag. This updates the provider's state as a side effect, and only a reported
        /// change adds an entry. Example: target alpha 0.5 against a stream alpha of 1.0, so
        /// SetFillAlpha returns true and ca becomes 0.5.
        /// </summary>
        static void WriteFillFormat(this IPdfContentFormatDataProvider provider, PdfFillFormatData fill, ref PdfGraphicsState graphicsState)
        {
            var alpha = fill.Alpha;
            if (provider.SetFillAlpha(alpha, fill.IsSet(PdfFillFormatData.Entries.Alpha)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).ca = alpha;
            }
        }

        /// <summary>
        /// Writes SA and CA independently; whichever changes first creates the state.
        /// </summary>
        static void WriteStrokeFormat(this IPdfContentFormatDataProvider provider, PdfStrokeFormatData stroke, ref PdfGraphicsState graphicsState)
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
        /// Only Knockout goes into the state here, as TK. The rest of the text part is left for the
        /// second pass.
        /// </summary>
        static void WriteTextFormat(this IPdfContentFormatDataProvider provider, PdfTextFormatData text, ref PdfGraphicsState graphicsState)
        {
            var knockout = text.Knockout;
            if (provider.SetTextKnockout(knockout, text.IsSet(PdfTextFormatData.Entries.Knockout)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).TK = knockout;
            }
        }

        /// <summary>
        /// BM, SMask, AIS and UseBlackPTComp are each written only when their setter reports a
        /// change. Updating AlphaSource on the provider here affects later SetFillData and
        /// SetStrokeData calls.
        /// </summary>
        static void WriteDeviceIndependentFormat(this IPdfContentFormatDataProvider provider, PdfDeviceIndependentFormatData deviceIndependent, ref PdfGraphicsState graphicsState)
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

            var bpc = deviceIndependent.BlackPointCompensation;
            if (provider.SetDeviceIndependentBlackPointCompensation(bpc, deviceIndependent.IsSet(PdfDeviceIndependentFormatData.Entries.BlackPointCompensation)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).UseBlackPTComp = bpc;
            }
        }

        /// <summary>
        /// A null object, a HalftoneOrigin without a value and a NaN Smoothness are treated as
        /// absent. They are neither written nor recorded on the provider.
        /// </summary>
        static void WriteDeviceDependentFormat(this IPdfContentFormatDataProvider provider, PdfDeviceDependentFormatData deviceDependent, ref PdfGraphicsState graphicsState)
        {
            var stroke = deviceDependent.OverprintStroke;
            if (provider.SetDeviceDependentOverprintStroke(stroke, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.OverprintStroke)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).OP = stroke;
            }

            var fill = deviceDependent.OverprintFill;
            if (provider.SetDeviceDependentOverprintFill(fill, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.OverprintFill)))
            {
                // OP was decided just above, so op is left out when it would repeat OP's value in
                // the same dictionary. When no state exists yet, the null-conditional yields null,
                // the comparison is true and op is written. In PDF a missing op takes OP's value,
                // and the provider has already recorded the new fill overprint either way.
                if (fill != graphicsState?.OP)
                { (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).op = fill; }
            }

            var mode = deviceDependent.OverprintMode;
            if (provider.SetDeviceDependentOverprintMode(mode, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.OverprintMode)))
            {
                (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).OPM = mode;
            }

            {
                var bg = deviceDependent.BlackGeneration;
                if (bg != null &&
                    provider.SetDeviceDependentBlackGeneration(bg, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.BlackGeneration)))
                {
                    // A non-name value is cast to PdfBasicContainer and goes into BG, and a name
                    // goes into BG2. UCR below is split the same way.
                    if (bg.ObjectType != PdfBasicObjectType.Name)
                        (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).BG = (PdfBasicContainer)bg;
                    else
                        (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).BG2 = bg;
                }
            }
            {
                var ucr = deviceDependent.UndercolorRemoval;
                if (ucr != null &&
                    provider.SetDeviceDependentUndercolorRemoval(ucr, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.UndercolorRemoval)))
                {
                    if (ucr.ObjectType != PdfBasicObjectType.Name)
                        (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).UCR = (PdfBasicContainer)ucr;
                    else
                        (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).UCR2 = ucr;
                }
            }
            {
                var tr = deviceDependent.Transfer;
                if (tr != null &&
                    provider.SetDeviceDependentTransfer(tr, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.Transfer)))
                {
                    // Only a value equal to PdfDeviceIndependentFormatData.DefaultName goes to
                    // TR2. Any other non-null transfer goes to TR.
                    if (!Equals(tr, PdfDeviceIndependentFormatData.DefaultName))
                        (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).TR = tr;
                    else
                        (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).TR2 = tr;
                }
            }
            {
                // A non-null halftone whose setter reports a change goes straight into HT, with no
                // split by type.
                var ht = deviceDependent.Halftone;
                if (ht != null &&
                    provider.SetDeviceDependentHalftone(ht, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.Halftone)))
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).HT = ht;
                }
            }
            {
                var hto = deviceDependent.HalftoneOrigin;
                // HasValue guards the Value read. The nullable itself is what HTO receives.
                if (hto.HasValue && provider.SetDeviceDependentHalftoneOrigin(hto.Value, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.HalftoneOrigin)))
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).HTO = hto;
                }
            }
            {
                var sm = deviceDependent.Smoothness;
                // NaN marks an unset smoothness, so it is neither compared nor written.
                if (!double.IsNaN(sm) &&
                    provider.SetDeviceDependentSmoothness(sm, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.Smoothness)))
                {
                    (graphicsState ?? (graphicsState = PdfGraphicsState.Create())).SM = sm;
                }
            }
        }

        /// <summary>
        /// The change flags from SetFillColor are passed to the color space's SetFillColor. The
        /// space then decides which operators a new space or a new value needs.
        /// </summary>
        static void WriteFillFormat(this IPdfContentFormatDataProvider provider, PdfFillFormatData fill, IPdfContentContext context)
        {
            var fillColorSpace = fill.ColorSpace;
            var fillColorValue = fill.ColorValue;
            bool isColorSpaceChanged, isColorValueChanged;
            if (provider.SetFillColor(fillColorSpace, fillColorValue, out isColorSpaceChanged, out isColorValueChanged, fill.IsSet(PdfFillFormatData.Entries.Color)))
            {
                fillColorSpace.SetFillColor(context, isColorSpaceChanged, isColorValueChanged, fillColorValue);
            }
        }

        /// <summary>
        /// Color goes through SetLineColor. Width, cap, join, miter limit and dash pattern each use
        /// the operator when preferOperators is set or no first-pass state exists, and otherwise
        /// become entries of that state.
        /// </summary>
        static void WriteStrokeFormat(this IPdfContentFormatDataProvider provider, PdfStrokeFormatData stroke, PdfGraphicsState graphicsState,
            IPdfContentContext context, bool preferOperators)
        {
            var strokeColorSpace = stroke.ColorSpace;
            var strokeColorValue = stroke.ColorValue;
            bool isColorSpaceChanged, isColorValueChanged;
            if (provider.SetStrokeColor(strokeColorSpace, strokeColorValue,
                out isColorSpaceChanged, out isColorValueChanged,
                stroke.IsSet(PdfStrokeFormatData.Entries.Color)))
            {
                strokeColorSpace.SetLineColor(context, isColorSpaceChanged, isColorValueChanged, strokeColorValue);
            }

            var width = stroke.Width;
            if (provider.SetStrokeWidth(width, stroke.IsSet(PdfStrokeFormatData.Entries.Width)))
            {
                // graphicsState is null when the first pass changed nothing, so this falls back to
                // the operator rather than creating a state.
                if (preferOperators || graphicsState == null)
                { context.SetLineWidth(width); }
                else
                { graphicsState.LW = width; }
            }

            var cap = stroke.LineCap;
            if (provider.SetStrokeLineCap(cap, stroke.IsSet(PdfStrokeFormatData.Entries.LineCap)))
            {
                if (preferOperators || graphicsState == null)
                { context.SetLineCap(cap); }
                else
                { graphicsState.LC = cap; }
            }

            var join = stroke.LineJoin;
            if (provider.SetStrokeLineJoin(join, stroke.IsSet(PdfStrokeFormatData.Entries.LineJoin)))
            {
                if (preferOperators || graphicsState == null)
                { context.SetLineJoin(join); }
                else
                { graphicsState.LJ = join; }
            }

            var miterLimit = stroke.MiterLimit;
            if (provider.SetStrokeMiterLimit(miterLimit, stroke.IsSet(PdfStrokeFormatData.Entries.MiterLimit)))
            {
                if (preferOperators || graphicsState == null)
                { context.SetLineMiterLimit(miterLimit); }
                else
                { graphicsState.ML = miterLimit; }
            }

            var dashPattern = stroke.DashPattern;
            if (provider.SetStrokeDashPattern(dashPattern, stroke.IsSet(PdfStrokeFormatData.Entries.DashPattern)))
            {
                if (preferOperators || graphicsState == null)
                { context.SetLineDashPattern(dashPattern); }
                else
                { graphicsState.D = dashPattern; }
            }
        }

        /// <summary>
        /// Everything except the font is emitted as an operator regardless of preferOperators. The
        /// font may go into the first-pass state through SetFont.
        /// </summary>
        static void WriteTextFormat(this IPdfContentFormatDataProvider provider, PdfTextFormatData text, PdfGraphicsState graphicsState,
            IPdfContentContext context, bool preferOperators)
        {
            var charSpacing = text.CharacterSpacing;
            if (provider.SetTextCharacterSpacing(charSpacing, text.IsSet(PdfTextFormatData.Entries.CharacterSpacing)))
            {
                // Operators are preferred to entries of graphics states
                context.SetTextCharacterSpacing(charSpacing);
            }

            var wordSpacing = text.WordSpacing;
            if (provider.SetTextWordSpacing(wordSpacing, text.IsSet(PdfTextFormatData.Entries.WordSpacing)))
            {
                // Operators are preferred to entries of graphics states
                context.SetTextWordSpacing(wordSpacing);
            }

            var hScaling = text.HorizontalScaling;
            // HorizontalScaling is held as a fraction, and the operator receives it times 100.
            // Example: 0.9 is written as 90.
            if (provider.SetTextHorizontalScaling(hScaling, text.IsSet(PdfTextFormatData.Entries.HorizontalScaling)))
            {
                // Operators are preferred to entries of graphics states
                context.SetTextHorizontalScaling(hScaling * 100);
            }

            var leading = text.Leading;
            if (provider.SetTextLeading(leading, text.IsSet(PdfTextFormatData.Entries.Leading)))
            {
                // Operators are preferred to entries of graphics states
                context.SetTextLeading(leading);
            }

            var font = text.Font;
            var size = text.Size;
            // A null font skips the whole font step, so a size change without a font is neither
            // recorded nor emitted.
            if (font != null && provider.SetTextFont(font, size, text.IsSet(PdfTextFormatData.Entries.Font)))
            {
                if (preferOperators || graphicsState == null)
                { context.SetTextFont(font, size); }
                else
                { graphicsState.SetFont(font, size); }
            }

            var mode = text.RenderingMode;
            if (provider.SetTextRenderingMode(mode, text.IsSet(PdfTextFormatData.Entries.RenderingMode)))
            {
                // Operators are preferred to entries of graphics states
                context.SetTextRenderingMode(mode);
            }

            var rise = text.Rise;
            if (provider.SetTextRise(rise, text.IsSet(PdfTextFormatData.Entries.Rise)))
            {
                // Operators are preferred to entries of graphics states
                context.SetTextRise(rise);
            }
        }

        static void WriteDeviceIndependentFormat(this IPdfContentFormatDataProvider provider, PdfDeviceIndependentFormatData deviceIndependent,
            PdfGraphicsState graphicsState, IPdfContentContext context, bool preferOperators)
        {
            // Wraps the stored intent name in a PdfColorRenderingIntent. The setter unwraps it
            // again to compare names, and the wrapper is what is emitted.
            var intent = new PdfColorRenderingIntent(deviceIndependent.RenderingIntent);
            if (provider.SetDeviceIndependentRenderingIntent(intent, deviceIndependent.IsSet(PdfDeviceIndependentFormatData.Entries.RenderingIntent)))
            {
                if (preferOperators || graphicsState == null)
                { context.SetColorRenderingIntent(intent); }
                else
                { graphicsState.RI = intent; }
            }
        }

        /// <summary>
        /// Only flatness is handled in the second pass for the device-dependent part. It becomes an
        /// operator or an FL entry under the same preferOperators rule.
        /// </summary>
        static void WriteDeviceDependentFormat(this IPdfContentFormatDataProvider provider, PdfDeviceDependentFormatData deviceDependent,
            PdfGraphicsState graphicsState, IPdfContentContext context, bool preferOperators)
        {
            var flatness = deviceDependent.Flatness;
            if (provider.SetDeviceDependentFlatness(flatness, deviceDependent.IsSet(PdfDeviceDependentFormatData.Entries.Flatness)))
            {
                if (preferOperators || graphicsState == null)
                { context.SetLineFlatness(flatness); }
                else
                { graphicsState.FL = flatness; }
            }
        }

        #endregion

        /// <summary>
        /// Returns the instance already stored under an equal key. Otherwise graphicsState is added
        /// as both key and value and returned. Equality is whatever the dictionary's comparer uses
        /// for PdfGraphicsState. Example: two elements that build states with identical entries
        /// both get the first element's instance back.
        /// </summary>
        internal static PdfGraphicsState GetOrAddCachedGraphicsState(this IDictionary<PdfGraphicsState, PdfGraphicsState> graphicsStateCache, PdfGraphicsState graphicsState)
        {
            PdfGraphicsState cachedGraphicsState;
            if (!graphicsStateCache.TryGetValue(graphicsState, out cachedGraphicsState))
            {
                graphicsStateCache.Add(graphicsState, cachedGraphicsState = graphicsState);
            }
            return cachedGraphicsState;
        }

        #region IPdfContentFormatDataProvider

        /// <summary>
        /// Sets format data which is based on graphics state entries held by this instance.
        /// </summary>
        /// <param name="state">Specifies the graphics state holding keys which are used to set the format features.</param>
        public static void SetGraphicsStateEntries(this IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // Keys without an entry in graphicsStateEntries are ignored. Updates happen in the
            // dictionary's key enumeration order, one setter call per recognised key.
            foreach (var name in state.Dictionary.Keys)
            {
                IPdfGraphicsStateEntryInfo entryInfo;
                if (graphicsStateEntries.TryGetValue(name, out entryInfo))
                {
                    entryInfo.SetFormatDataValue(provider, state);
                }
            }
        }

        /// <summary>
        /// Built once during type initialisation from 28 entry handlers keyed by their
        /// EntryInfo.Key. ToDictionary throws if two handlers share a key, and that would fail the
        /// class's initialisation.
        /// </summary>
        internal static readonly IDictionary<PdfName, IPdfGraphicsStateEntryInfo> graphicsStateEntries =
            new IPdfGraphicsStateEntryInfo[]
                {
                    new LW(), new LC(), new LJ(), new ML(), new D(), new RI(), new OP(), new op(), new OPM(), new Font(),
                    new BG(), new BG2(), new UCR(), new UCR2(), new TR(), new TR2(), new HT(), new FL(), new SM(), new SA(),
                    new BM(), new SMask(), new CA(), new ca(), new AIS(), new TK(), new UseBlackPTComp(), new HTO()
                }.ToDictionary(entry => entry.EntryInfo.Key, entry => entry);

        #endregion

        /// <summary>
        /// True when any of the given flags is present. Example: Fill|Stroke tested against
        /// Stroke|Text gives true.
        /// </summary>
        public static bool IsSet(this PdfContentFormatTypes types, PdfContentFormatTypes flags)
        {
            return (types & flags) != 0;
        }

        /// <summary>
        /// Sets or clears the given flags and leaves the others alone. Example: Fill|Stroke with
        /// Stroke and false gives Fill.
        /// </summary>
        public static PdfContentFormatTypes Set(this PdfContentFormatTypes types, PdfContentFormatTypes flags, bool value)
        {
            if (value)
                return types | flags;

            return types & ~flags;
        }

        /// <summary>
        /// Copy-on-write: a sealed FormatData is cloned, and the clone is stored on the provider
        /// before it is returned. All Set* helpers edit through this, so the sealed instance itself
        /// is never edited.
        /// </summary>
        private static PdfContentFormatData GetEditableFormatData(this IPdfContentFormatDataProvider provider)
        {
            var formatData = provider.FormatData;
            if (formatData.IsSealed)
            {
                provider.FormatData = formatData = formatData.Clone();
            }
            return formatData;
        }

        /// <summary>
        /// Gets an editable FormatData first and then asks it for an editable fill part. The
        /// stroke, text and two device part getters below follow the same order.
        /// </summary>
        private static PdfFillFormatData GetEditableFillFormatData(this IPdfContentFormatDataProvider provider)
        {
            return provider.GetEditableFormatData().GetEditableFill();
        }

        private static PdfStrokeFormatData GetEditableStrokeFormatData(this IPdfContentFormatDataProvider provider)
        {
            return provider.GetEditableFormatData().GetEditableStroke();
        }

        private static PdfTextFormatData GetEditableTextFormatData(this IPdfContentFormatDataProvider provider)
        {
            return provider.GetEditableFormatData().GetEditableText();
        }

        private static PdfDeviceIndependentFormatData GetEditableDeviceIndependentFormatData(this IPdfContentFormatDataProvider provider)
        {
            return provider.GetEditableFormatData().GetEditableDeviceIndependent();
        }

        private static PdfDeviceDependentFormatData GetEditableDeviceDependentFormatData(this IPdfContentFormatDataProvider provider)
        {
            return provider.GetEditableFormatData().GetEditableDeviceDependent();
        }
    }
}
