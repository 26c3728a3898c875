/*
 * Reads and writes the appearance-related entries of an annotation dictionary (AP, AS, Border, C,
 * IC, ca, CA, BM, BS, BE, MK, DA, Q) and keeps the generated appearance streams in step with them.
 * Each settable Core property compares the new value with the current one, obtains a writable copy
 * of the sub-dictionary it edits, stores the value, drops the entry once it holds only defaults,
 * and then calls OnChanged. OnChanged registers this appearance as the document's single pending
 * appearance, first regenerating any appearance pending before it. Update later regenerates
 * through the abstract UpdateCore, or removes AP for link, popup and projection annotations and
 * for annotations with empty bounds. BeginInit and EndInit defer regeneration, and the static
 * drawing helpers let subclasses lay out background, border, clip, text and icon inside
 * UpdateCore.
 */
namespace RalsaLin.Pdf.Annotations;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using Drawing;
using Content;
using Content.Colors;
using Objects;
using Messages = RalsaLin.Pdf.Messages;

/// <summary>
/// Represents PDF appearance that an annotation may have when it is displayed or printed.
/// </summary>
/// <remarks>The appearance keeps the annotation's appearance streams together with its border, color and
/// appearance characteristics settings, and regenerates the appearance when these settings are changed.
/// Defined appearance can be removed by calling the <see cref="Clear"/> method.</remarks>
internal abstract class PdfAppearance
{
    /// <summary>
    /// The annotation dictionary that every entry here is read from and written to; its attached
    /// object is the annotation, and the attached object of its Root is the document.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfDictionary dictionary;

    /// <summary>
    /// Created on first use through the Text property, not in the constructor.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfTextAppearance text;

    /// <summary>
    /// Set by BeginInit and cleared by EndInit; while it is set, OnChanged only raises isChanged,
    /// and Update regenerates only when forced.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private bool isInitializing;

    /// <summary>
    /// Raised by the first OnChanged after a regeneration and lowered again by Update or by
    /// EndInit(false); it keeps a burst of edits down to one registration with the document.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private bool isChanged;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfName CustomName = PdfName.Intern("Custom");

    /// <summary>
    /// Each descriptor pairs a dictionary key with its allowed value types, its PDF version and
    /// whether it is optional; the dictionary indexer and GetValue take these descriptors in place
    /// of bare keys.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo APEntryInfo =
        new("AP", PdfValueTypes.Dictionary, 391, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo ASEntryInfo =
        new("AS", PdfValueTypes.Name, 392, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo BorderEntryInfo =
        new("Border", PdfValueTypes.Array, 392, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo CEntryInfo =
        new("C", PdfValueTypes.Array, 392, PdfVersion.PDF_1_1, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo ICEntryInfo =
        new("IC", PdfValueTypes.Array, 406, PdfVersion.PDF_1_4, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo caEntryInfo =
        new PdfDictionaryEntryInfo("ca", PdfValueTypes.Number, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo CAEntryInfo =
        new PdfDictionaryEntryInfo("CA", PdfValueTypes.Number, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo BMEntryInfo =
        new PdfDictionaryEntryInfo("BM", PdfValueTypes.Name, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo BSEntryInfo =
        new("BS", PdfValueTypes.Dictionary, 394, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo BEEntryInfo =
        new("BE", PdfValueTypes.Dictionary, 395, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo MKEntryInfo =
        new("MK", PdfValueTypes.Dictionary, 416, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

    /// <summary>
    /// DA and Q are internal so that other types can address the same entries.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo DAEntryInfo =
        new("DA", PdfValueTypes.String, 442, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo QEntryInfo =
        new("Q", PdfValueTypes.Number, 442, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

    /// <summary>
    /// Looked up by casting a PdfAppearanceTrigger to int, so the N, R, D order here is the order
    /// those casts depend on; IsValid reads index 0 directly as the normal appearance.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo[] AppearanceDictionaryEntryInfos =
    {
        new PdfDictionaryEntryInfo("N", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 397, PdfVersion.PDF_1_0,
            PdfValueOptions.Required),
        new PdfDictionaryEntryInfo("R", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 397,
            PdfVersion.PDF_1_0, PdfValueOptions.Optional),
        new PdfDictionaryEntryInfo("D", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 397,
            PdfVersion.PDF_1_0, PdfValueOptions.Optional)
    };

    /// <summary>
    /// Returns value, indicating whether this annotation is valid, i.e. it has no appearance dictionary or its appearance dictionary contains the normal appearance.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool IsValid
    {
        get
        {
            // Flushes a pending change first, because regeneration may replace or remove AP before
            // it is inspected.
            this.Update();

            var apDictionary = AP;
            // An annotation with no AP at all counts as valid; one with AP is valid only when AP
            // contains the N key.
            return apDictionary is null || apDictionary.ContainsKey(AppearanceDictionaryEntryInfos[0].Key);
        }
    }

    private protected PdfAppearance(PdfDictionary dictionary)
    {
        // Only the dictionary is stored; text settings are created lazily and all other state is
        // read from the dictionary on demand.
        this.dictionary = dictionary;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfDocument Document => (PdfDocument)dictionary.Root?.AttachedObject;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfAnnotation Annotation => (PdfAnnotation)dictionary.AttachedObject;

    /// <summary>
    /// An annotation whose bounds are empty makes Update remove the appearance instead of calling
    /// UpdateCore.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool IsVisible => !Annotation.Bounds.IsEmpty;

    /// <summary>
    /// Created on first access and bound to both the document and this appearance, so text setting
    /// changes can be reported back through the Core font properties.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfTextAppearance Text => this.text ?? (this.text = new PdfTextAppearance(Document, this));

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual PdfFontFace DefaultFontFace => PdfFonts.GetStandardFontFace("Helvetica");

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double DefaultFontSize => 0.0;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual PdfString DA
    {
        get => dictionary.GetValue<PdfString>(DAEntryInfo);
        set => dictionary[DAEntryInfo] = value;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual int? Q
    {
        get => dictionary.GetValue<PdfInteger>(QEntryInfo)?.Value;
        // A null value removes Q; any other value is stored as a PdfInteger.
        set => dictionary[QEntryInfo] = value != null ? PdfInteger.Create(value.GetValueOrDefault()) : null;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfBorder Border
    {
        get
        {
            var array = dictionary.GetValue<PdfArray>(BorderEntryInfo);
            // Returns null when the entry is absent, which the Core getters turn into their
            // defaults.
            return array?.GetOrCreateAttachedObject<PdfBorder>();
        }
        set => dictionary[BorderEntryInfo] = value != null ? value.Source.AsSettable(true) : null;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfArray C
    {
        get => dictionary.GetValue<PdfArray>(CEntryInfo);
        set => dictionary[CEntryInfo] = value?.AsSettable(true);
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfArray IC
    {
        get => dictionary.GetValue<PdfArray>(ICEntryInfo);
        set => dictionary[ICEntryInfo] = value?.AsSettable(true);
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfColor? ColorCore
    {
        get => PdfColor.FromArray(C);
        set
        {
            // Equal colors leave the dictionary untouched and raise no change, so repeated
            // assignment never triggers regeneration.
            if (value != ColorCore)
            {
                C = value?.ToArray();
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfColor? InteriorColorCore
    {
        get => PdfColor.FromArray(IC);
        set
        {
            if (value != InteriorColorCore)
            {
                IC = value?.ToArray();
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected double FillOpacityCore
    {
        // Without its own ca entry, fill opacity follows stroke opacity; for example, CA 0.5 and
        // no ca reads as fill 0.5.
        get => dictionary.GetValue<PdfNumber>(caEntryInfo)?.Value ?? this.StrokeOpacityCore;
        set
        {
            if (value != FillOpacityCore)
            {
                // The ca entry is removed only when both opacities are 1; a fill of 1 under a
                // stroke of 0.5 must be written explicitly, otherwise the getter would fall back
                // to 0.5.
                dictionary[caEntryInfo] = value != 1.0 || StrokeOpacityCore != 1.0 ? PdfNumber.Create(value) : null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected double StrokeOpacityCore
    {
        get => dictionary.GetValue<PdfNumber>(CAEntryInfo)?.Value ?? 1.0;
        set
        {
            if (value != StrokeOpacityCore)
            {
                // When ca is absent, the fill opacity inherited from the old stroke value is
                // captured so it survives the change; for example, CA 1 and no ca, then setting
                // stroke to 0.5 captures 1, writes CA 0.5, and the fill setter then sees 0.5 and
                // writes ca 1.
                var fillOpacity = dictionary.ContainsKey(caEntryInfo.Key)
                    ? default(double?) : StrokeOpacityCore;
                dictionary[CAEntryInfo] = value != 1.0 ? PdfNumber.Create(value) : null;
                // The nested FillOpacityCore call may raise OnChanged first; the second call below
                // then finds isChanged already set and does nothing more.
                if (fillOpacity is not null)
                    FillOpacityCore = fillOpacity.GetValueOrDefault();
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfName BlendModeCore
    {
        get => dictionary.GetValue<PdfName>(BMEntryInfo);
        set
        {
            // Null-aware comparison: a null value equals only a null current name, and otherwise
            // the name's Equals decides.
            if (!(value?.Equals(BlendModeCore) ?? BlendModeCore is null))
            {
                dictionary[BMEntryInfo] = value;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfBorderStyleDictionary BorderStyleDictionary
    {
        get
        {
            // The local variable shadows the field, which is why the field is reached through
            // this.
            var dictionary = this.dictionary.GetValue<PdfDictionary>(BSEntryInfo);
            return dictionary?.GetOrCreateAttachedObject<PdfBorderStyleDictionary>();
        }
        set => dictionary[BSEntryInfo] = value != null ? value.Dictionary.AsSettable(true) : null;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfBorderEffect BorderEffect
    {
        get
        {
            var dictionary = this.dictionary.GetValue<PdfDictionary>(BEEntryInfo);
            return dictionary?.GetOrCreateAttachedObject<PdfBorderEffect>();
        }
        set => dictionary[BEEntryInfo] = value != null ? value.Dictionary.AsSettable(true) : null;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfAppearanceCharacteristics Characteristics
    {
        get => dictionary.GetValue<PdfDictionary>(MKEntryInfo)
            ?.GetOrCreateAttachedObject<PdfAppearanceCharacteristics>();
        set => dictionary[MKEntryInfo] = value != null ? value.Dictionary.AsSettable(true) : null;
    }

    /// <summary>
    /// Returns a Border that can be edited: an indirect one is replaced by a direct clone, and a
    /// new one is seeded with width and dash pattern from BS so both entries start out consistent.
    /// </summary>
    private PdfBorder SetBorder()
    {
        var border = Border;
        if (border != null)
        {
            // Cloning before editing keeps the change in this annotation's dictionary instead of
            // altering the indirect object it referenced.
            if (border.array.Indirect != null)
                border = (Border = border.array.Clone(true).GetOrCreateAttachedObject<PdfBorder>());
        }
        else
        {
            border = Border = PdfBorder.Create();
            var borderDictionary = BorderStyleDictionary;
            if (borderDictionary != null)
            {
                border.Width = borderDictionary.Width;
                border.DashPattern = borderDictionary.DashPattern;
            }
        }

        return border;
    }

    /// <summary>
    /// Mirror of SetBorder for BS: clones an indirect dictionary, or creates one seeded with the
    /// width and dash pattern from Border.
    /// </summary>
    private PdfBorderStyleDictionary SetBorderStyleDictionary()
    {
        var borderStyleDictionary = BorderStyleDictionary;
        if (borderStyleDictionary != null)
        {
            if (borderStyleDictionary.Dictionary.Indirect != null)
                borderStyleDictionary = (BorderStyleDictionary = borderStyleDictionary.Dictionary.Clone(true).GetOrCreateAttachedObject<PdfBorderStyleDictionary>());
        }
        else
        {
            borderStyleDictionary = BorderStyleDictionary = PdfBorderStyleDictionary.Create();
            var border = Border;
            if (border != null)
            {
                borderStyleDictionary.Width = border.Width;
                borderStyleDictionary.DashPattern = border.DashPattern;
            }
        }

        return borderStyleDictionary;
    }

    /// <summary>
    /// Returns a writable BE dictionary, cloning an indirect one or creating an empty one; there is
    /// nothing to seed it from.
    /// </summary>
    private PdfBorderEffect SetBorderEffect()
    {
        var borderEffect = BorderEffect;
        if (borderEffect != null)
        {
            if (borderEffect.Dictionary.Indirect != null)
                borderEffect = (BorderEffect = borderEffect.Dictionary.Clone(true).GetOrCreateAttachedObject<PdfBorderEffect>());
        }
        else
            borderEffect = BorderEffect = PdfBorderEffect.Create();

        return borderEffect;
    }

    /// <summary>
    /// Returns a writable MK dictionary in the same way as SetBorderEffect.
    /// </summary>
    private PdfAppearanceCharacteristics SetCharacteristics()
    {
        var characteristics = Characteristics;
        if (characteristics != null)
        {
            if (characteristics.Dictionary.Indirect != null)
                characteristics = (Characteristics = characteristics.Dictionary.Clone(true).GetOrCreateAttachedObject<PdfAppearanceCharacteristics>());
        }
        else
            characteristics = Characteristics = PdfAppearanceCharacteristics.Create();

        return characteristics;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected double BorderRadiusXCore
    {
        get => this.Border?.RadiusX ?? 0.0;
        set
        {
            if (value != BorderRadiusXCore)
            {
                var border = SetBorder();
                border.RadiusX = value;
                // Once the radius is back to 0 and the border holds only defaults, the entry is
                // dropped instead of keeping a redundant array.
                if (value == 0.0 && border.IsDefault)
                    Border = null;

                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected double BorderRadiusYCore
    {
        get => this.Border?.RadiusY ?? 0.0;
        set
        {
            if (value != BorderRadiusYCore)
            {
                var border = SetBorder();
                border.RadiusY = value;
                // Same removal rule as for the X radius.
                if (value == 0.0 && border.IsDefault)
                    Border = null;

                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double BorderWidthCore
    {
        // A width in BS takes precedence over one in Border, and 1 is used when neither entry
        // exists.
        get => BorderStyleDictionary?.Width ?? Border?.Width ?? 1.0;
        private protected set
        {
            // Negative widths throw before any comparison, so even an unchanged negative value is
            // rejected; zero is allowed and means no border is drawn.
            if (value < 0.0)
                throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
            if (value != BorderWidthCore)
            {
                // The width is written to both BS and Border so readers of either entry agree; for
                // example, setting 2 writes 2 to both, and setting 1 afterwards removes each entry
                // that then holds only defaults.
                var borderStyleDictionary = SetBorderStyleDictionary();
                borderStyleDictionary.Width = value;
                var border = SetBorder();
                border.Width = value;
                if (value == 1.0)
                {
                    if (borderStyleDictionary.IsDefault)
                        BorderStyleDictionary = null;
                    if (border.IsDefault)
                        Border = null;
                }
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfBorderStyle BorderStyleCore
    {
        get
        {
            // An explicit style in BS wins; otherwise a non-solid dash pattern in Border reads as
            // Dashed and everything else reads as Solid.
            var style = BorderStyleDictionary?.Style;
            if (style is not null)
                return style.GetValueOrDefault();
            return (Border?.DashPattern ?? PdfLineDashPatterns.Solid) != PdfLineDashPatterns.Solid
                ? PdfBorderStyle.Dashed : PdfBorderStyle.Solid;
        }
        private protected set
        {
            if (value != BorderStyleCore)
            {
                var borderStyleDictionary = SetBorderStyleDictionary();
                // Solid is stored as no style when the derived style is already Solid; with a
                // dashed Border pattern, Solid is written explicitly because the derived style
                // would be Dashed.
                borderStyleDictionary.Style = value == PdfBorderStyle.Solid
                    && (Border?.DashPattern ?? PdfLineDashPatterns.Solid) == PdfLineDashPatterns.Solid
                    ? default(PdfBorderStyle?) : value;
                if (value == PdfBorderStyle.Solid && borderStyleDictionary.IsDefault)
                    BorderStyleDictionary = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfLineDashPattern BorderDashPatternCore
    {
        // Same precedence as the width: BS first, then Border, then a solid pattern.
        get => BorderStyleDictionary?.DashPattern ?? Border?.DashPattern ?? PdfLineDashPatterns.Solid;
        set
        {
            if (value != BorderDashPatternCore)
            {
                var borderStyleDictionary = SetBorderStyleDictionary();
                borderStyleDictionary.DashPattern = value;
                // BS is removed whenever it becomes all defaults, while Border below is removed
                // only for a solid pattern, so both entries are written before either is dropped.
                if (borderStyleDictionary.IsDefault)
                    BorderStyleDictionary = null;
                var border = SetBorder();
                border.DashPattern = value;
                if (value == PdfLineDashPatterns.Solid && border.IsDefault)
                    Border = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected bool BorderIsCloudyCore
    {
        get => BorderEffect?.IsCloudy ?? false;
        set
        {
            if (value != BorderIsCloudyCore)
            {
                // The cloudy flag lives in BE; clearing it removes BE only when no other setting
                // remains there.
                var borderEffect = SetBorderEffect();
                borderEffect.IsCloudy = value;
                if (!value && borderEffect.IsDefault)
                    BorderEffect = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected double BorderCloudyIntensityCore
    {
        get => BorderEffect?.Intensity ?? 0.0;
        set
        {
            if (value != BorderCloudyIntensityCore)
            {
                // A zero intensity together with defaults removes BE, in the same way as the
                // cloudy flag.
                var borderEffect = SetBorderEffect();
                borderEffect.Intensity = value;
                if (value == 0.0 && borderEffect.IsDefault)
                    BorderEffect = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected int OrientationCore
    {
        // The rotation lives in MK and reads as 0 when MK or its entry is absent.
        get => this.Characteristics?.Rotate ?? 0;
        set
        {
            if (value != OrientationCore)
            {
                // Checked only for values that differ from the current one; negative and large
                // multiples such as -90 or 450 pass, while 45 throws.
                if (value % 90 != 0)
                    throw new ArgumentException(Messages.ValueMustBeMultipleOf(90), nameof(value));
                var characteristics = SetCharacteristics();
                characteristics.Rotate = value;
                if (value == 0 && characteristics.IsDefault)
                    Characteristics = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfColor? BorderColorCore
    {
        // Border color is read from MK, not from C; GetBorderPadding and BorderPadding return zero
        // padding while it is null.
        get => this.Characteristics?.BorderColor;
        set
        {
            if (value != BorderColorCore)
            {
                var characteristics = SetCharacteristics();
                characteristics.BorderColor = value;
                if (value is null && characteristics.IsDefault)
                    Characteristics = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfColor? BackgroundColorCore
    {
        // Background color is read from MK as well; a null value together with otherwise default
        // settings removes MK.
        get => this.Characteristics?.BackgroundColor;
        set
        {
            if (value != BackgroundColorCore)
            {
                var characteristics = SetCharacteristics();
                characteristics.BackgroundColor = value;
                if (value is null && characteristics.IsDefault)
                    Characteristics = null;
                OnChanged();
            }
        }
    }

    private protected PdfString GetTextCore(PdfAppearanceTrigger trigger)
    {
        // Null when MK is absent or has no caption for the trigger.
        return Characteristics?.GetText(trigger);
    }

    private protected void SetTextCore(PdfAppearanceTrigger trigger, PdfString value)
    {
        // Captions are compared with the default equality comparer for PdfString, so an equal
        // value leaves MK untouched.
        if (!EqualityComparer<PdfString>.Default.Equals(value, GetTextCore(trigger)))
        {
            var characteristics = SetCharacteristics();
            characteristics.SetText(trigger, value);
            if (value is null && characteristics.IsDefault)
                Characteristics = null;
            OnChanged();
        }
    }

    private protected PdfForm GetIconCore(PdfAppearanceTrigger trigger)
    {
        return Characteristics?.GetIcon(trigger);
    }

    private protected void SetIconCore(PdfAppearanceTrigger trigger, PdfForm value)
    {
        // Icons are compared by reference, so a distinct form with the same content still counts
        // as a change.
        if (!ReferenceEquals(value, GetIconCore(trigger)))
        {
            var characteristics = SetCharacteristics();
            // The form is passed through CloneIfNeeded for this document, and the result of that
            // call is what MK stores.
            characteristics.SetIcon(trigger, (PdfForm)value?.CloneIfNeeded(this.Document));
            if (value is null && characteristics.IsDefault)
                Characteristics = null;
            OnChanged();
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfScaleCondition IconScaleConditionCore
    {
        // Absent MK or absent entry reads as Always, and setting Always back with otherwise
        // default settings removes MK.
        get => Characteristics?.IconScaleCondition ?? PdfScaleCondition.Always;
        set
        {
            if (value != IconScaleConditionCore)
            {
                var characteristics = SetCharacteristics();
                characteristics.IconScaleCondition = value;
                if (value == PdfScaleCondition.Always && characteristics.IsDefault)
                    Characteristics = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected bool IconScaleProportionalCore
    {
        // Proportional scaling is the default, so only false keeps MK alive on its own.
        get => this.Characteristics?.IconScaleProportional ?? true;
        set
        {
            if (value != IconScaleProportionalCore)
            {
                var characteristics = SetCharacteristics();
                characteristics.IconScaleProportional = value;
                if (value && characteristics.IsDefault)
                    Characteristics = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected bool IconFitToBoundsCore
    {
        // Fitting to bounds is off by default; DrawTextAndIcon receives it as fitToBounds and then
        // ignores the border padding.
        get => this.Characteristics?.IconFitToBounds ?? false;
        set
        {
            if (value != IconFitToBoundsCore)
            {
                var characteristics = SetCharacteristics();
                characteristics.IconFitToBounds = value;
                if (!value && characteristics.IsDefault)
                    Characteristics = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfPoint IconAlignmentCore
    {
        // Defaults to the center alignment, which counts as default when deciding whether MK can
        // be removed.
        get => this.Characteristics?.IconAlignment ?? PdfIconFit.CenterAlignment;
        set
        {
            if (value != IconAlignmentCore)
            {
                // Both coordinates must lie in 0..1 inclusive; for example, (0.5, 1.2) throws,
                // while setting the current value never reaches this check.
                if (value.X < 0.0 || value.X > 1.0 || value.Y < 0.0 || value.Y > 1.0)
                    throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, 1));
                var characteristics = SetCharacteristics();
                characteristics.IconAlignment = value;
                if (value == PdfIconFit.CenterAlignment && characteristics.IsDefault)
                    Characteristics = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfTextPlacement TextPlacementCore
    {
        // TextOnly is the default placement, and setting it back with otherwise default settings
        // removes MK.
        get => this.Characteristics?.TextPlacement ?? PdfTextPlacement.TextOnly;
        set
        {
            if (value != TextPlacementCore)
            {
                var characteristics = SetCharacteristics();
                characteristics.TextPlacement = value;
                if (value == PdfTextPlacement.TextOnly && characteristics.IsDefault)
                    Characteristics = null;
                OnChanged();
            }
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfColor FontColorCore
    {
        // Font settings are delegated to Text; each of its Set methods reports whether anything
        // changed, and only a change raises OnChanged.
        get => Text.Color;
        set
        {
            if (Text.SetColor(value))
                OnChanged();
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected double FontSizeCore
    {
        get => Text.FontSize;
        set
        {
            if (Text.SetFontSize(value))
                OnChanged();
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfFontFace FontFaceCore
    {
        get => Text.FontFace;
        set
        {
            if (Text.SetFontFace(value))
                OnChanged();
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfFont FontCore
    {
        get => Text.Font;
        set
        {
            if (Text.SetFont(value))
                OnChanged();
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected PdfTextAlignment TextAlignmentCore
    {
        get => Text.Alignment;
        set
        {
            if (Text.SetAlignment(value))
                OnChanged();
        }
    }

    /// <summary>
    /// Padding is zero unless the border is colored (or ignoreColor is true) and its width is
    /// positive; Beveled and Inset double it, so width 1.5 with Inset gives 3 on every side.
    /// </summary>
    private protected Thickness GetBorderPadding(bool ignoreColor = false)
    {
        if(ignoreColor || BorderColorCore != null)
        {
            var borderWidth = BorderWidthCore;
            if (borderWidth > 0.0)
            {
                switch (BorderStyleCore)
                {
                    case PdfBorderStyle.Beveled:
                    case PdfBorderStyle.Inset:
                        return new Thickness(borderWidth * 2.0);
                    default:
                        return new Thickness(borderWidth);
                }
            }
        }
        return new Thickness(0.0);
    }

    /// <summary>
    /// Yields the same result as GetBorderPadding with ignoreColor false.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected Thickness BorderPadding
    {
        get
        {
            if (BorderColorCore != null)
            {
                var borderWidth = BorderWidthCore;
                if (borderWidth > 0.0)
                {
                    switch (BorderStyleCore)
                    {
                        case PdfBorderStyle.Beveled:
                        case PdfBorderStyle.Inset:
                            return new Thickness(borderWidth * 2.0);
                        default:
                            return new Thickness(borderWidth);
                    }
                }
            }
            return new Thickness(0.0);
        }
    }

    /// <summary>
    /// Specifies the annotation's appearance state for states dependent on toggle button or radio button, such as a check box.
    /// </summary>
    public PdfAppearanceState State
    {
        // The AS name is wrapped as it stands; without AS the state wraps null, which the Get and
        // Set overloads treat as the case with no substate.
        get => new((PdfName)dictionary[ASEntryInfo]);
        // A state wrapping null writes null, which removes AS in the same way the other setters
        // here remove entries.
        set => dictionary[ASEntryInfo] = value.value;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfDictionary AP
    {
        get => dictionary.GetValue<PdfDictionary>(APEntryInfo);
        set => dictionary[APEntryInfo] = value?.AsSettable(true);
    }

    /// <summary>
    /// Returns collection of <see cref="PdfForm"/> objects with <see cref="PdfAppearanceState"/> keys that represent annotation appearance streams.
    /// </summary>
    /// <param name="trigger">The <see cref="PdfAppearanceTrigger"/> identifying appearance to be returned.</param>
    /// <returns>Collection of <see cref="PdfForm"/> objects with <see cref="PdfAppearanceState"/> keys representing
    /// annotation appearance streams for the specified <paramref name="trigger"/>.</returns>
    /// <remarks>If the result collection is empty then there is no appearance streams for the specified <paramref name="trigger"/>
    /// in the annotation's appearance dictionary.</remarks>
    public ICollection<KeyValuePair<PdfAppearanceState, PdfForm>> Get(PdfAppearanceTrigger trigger)
    {
        // Pending changes are regenerated first so that the returned forms match the current
        // settings.
        this.Update();

        var apDictionary = AP;
        if (apDictionary is null)
            return Empty<KeyValuePair<PdfAppearanceState, PdfForm>>.Array;

        // The trigger selects the N, R or D entry through the ordered descriptor table.
        var apEntryObj = apDictionary[AppearanceDictionaryEntryInfos[(int)trigger]];
        if (apEntryObj is null)
            return Empty<KeyValuePair<PdfAppearanceState, PdfForm>>.Array;
        
        // A bare stream has no substates and is returned as one pair keyed by the empty state.
        if (apEntryObj.ObjectType == PdfBasicObjectType.Stream)
            return new[] { new KeyValuePair<PdfAppearanceState, PdfForm>(PdfAppearanceState.Empty, ((PdfStream)apEntryObj).Dictionary.GetOrCreateAttachedObject<PdfForm>()) };

        var apEntryDictionary = (PdfDictionary)apEntryObj;
        // Otherwise the entry is a substate dictionary, and the result holds one pair per key in
        // enumeration order.
        var result = new KeyValuePair<PdfAppearanceState, PdfForm>[apEntryDictionary.Count];
        var i = 0;
        foreach (var subType in apEntryDictionary)
            result[i++] = new KeyValuePair<PdfAppearanceState, PdfForm>(new PdfAppearanceState(subType.Key),
                ((PdfStream)((PdfIndirectObject)subType.Value).Value).Dictionary.GetOrCreateAttachedObject<PdfForm>());

        return result;
    }

    /// <summary>
    /// Returns the <see cref="PdfForm"/> appearance stream from the <see cref="PdfAnnotation"/>'s appearance dictionary.
    /// </summary>
    /// <param name="trigger">The <see cref="PdfAppearanceTrigger"/> value that determines appearance to be returned.</param>
    /// <param name="state">The <see cref="PdfAppearanceState"/> value that identifies appearance to be returned.</param>
    /// <returns>The <see cref="PdfForm"/> appearance stream for the specified <paramref name="trigger"/> and <paramref name="state"/>
    /// if it exists in the annotation's appearance dictionary; otherwise <c>null</c>.</returns>
    public PdfForm Get(PdfAppearanceTrigger trigger, PdfAppearanceState state)
    {
        this.Update();

        var apDictionary = AP;
        if (apDictionary is null)
            return null;

        var apEntryObj = apDictionary[AppearanceDictionaryEntryInfos[(int)trigger]];
        if (apEntryObj is null)
            return null;

        if (apEntryObj.ObjectType == PdfBasicObjectType.Stream)
        {
            // A bare stream answers only the empty state; any named state yields null.
            if (state.value is not null)
                return null;

            return ((PdfStream)apEntryObj).Dictionary.GetOrCreateAttachedObject<PdfForm>();
        }

        var apEntryDictionary = (PdfDictionary)apEntryObj;
        // Substates are found by name, so the empty state never matches inside a substate
        // dictionary.
        return state.value is not null && apEntryDictionary.TryGetValue(state.value, out var asObj) ? ((PdfStream)((PdfIndirectObject)asObj).Value).Dictionary.GetOrCreateAttachedObject<PdfForm>() : null;
    }

    /// <summary>
    /// Returns the normal appearance stream for the current appearance state of the annotation.
    /// </summary>
    /// <returns>The <see cref="PdfForm"/> appearance stream for the current normal state of the annotation.</returns>
    /// <seealso cref="Get(PdfAppearanceTrigger, PdfAppearanceState)"/>
    public PdfForm Get()
    {
        // Uses the current AS value, so for an annotation without AS this asks for the bare normal
        // stream.
        return this.Get(PdfAppearanceTrigger.Normal, this.State);
    }

    /// <summary>
    /// Sets or removes collection of <see cref="PdfForm"/> objects with <see cref="PdfAppearanceState"/>
    /// keys that represent annotation form appearance streams.
    /// </summary>
    /// <param name="trigger">The <see cref="PdfAppearanceTrigger"/> identifying annotation appearance to be set or removed.</param>
    /// <param name="value">
    /// Collection of <see cref="PdfForm"/> objects with <see cref="PdfAppearanceState"/> keys representing
    /// annotation appearance form streams for the specified <paramref name="trigger"/> to be added to
    /// the annotation's appearance dictionary, or <c>null</c> to remove appearance.</param>
    /// <remarks>If the collection holds a single appearance with an empty state then it is stored as a stream;
    /// otherwise a dictionary of substates is stored. An empty or <c>null</c> collection removes
    /// appearance with the specified <paramref name="trigger"/>.</remarks>
    public void Set(PdfAppearanceTrigger trigger, ICollection<KeyValuePair<PdfAppearanceState, PdfForm>> value)
    {
        // A null collection is handled exactly like an empty one, which removes the trigger's
        // appearance.
        value ??= Empty<KeyValuePair<PdfAppearanceState, PdfForm>>.Array;

        var apDictionary = AP;
        if (apDictionary is not null)
        {
            // An indirect AP is replaced by a direct clone before editing, so other holders of
            // that object keep their entries.
            if (apDictionary.Indirect is not null)
                AP = apDictionary = apDictionary.Clone(true);
        }
        else
        {
            // Removing from an annotation without AP is a no-op and does not create an empty AP.
            if (value.Count == 0)
                return;
            AP = apDictionary = PdfDictionary.Create(1);
        }
        
        if (value.Count == 0)
        {
            // When the removal leaves AP empty, AP itself is removed.
            if (apDictionary.Remove(AppearanceDictionaryEntryInfos[(int)trigger].Key) && apDictionary.Count == 0)
                AP = null;
        }
        else
        {
            // A single pair with the empty state is stored as the stream itself, matching the
            // bare-stream case in Get; the loop runs once.
            if (value.Count == 1)
                foreach (var subType in value)
                    if (subType.Key.value is null)
                    {
                        apDictionary[AppearanceDictionaryEntryInfos[(int)trigger]] = subType.Value.Dictionary.ParentStream;
                        return;
                    }

            // Every other collection becomes a fresh substate dictionary whose values are indirect
            // references to the streams, the shape Get unwraps.
            var apEntry = PdfDictionary.Create(value.Count);
            foreach (var subType in value)
                apEntry.Add(subType.Key.value, subType.Value.Dictionary.ParentStream.IndirectParent);
            apDictionary[AppearanceDictionaryEntryInfos[(int)trigger]] = apEntry;
        }
    }

    /// <summary>
    /// Sets or removes the appearance stream that represents the annotation's appearance for the specified trigger and state.
    /// </summary>
    /// <param name="trigger">The <see cref="PdfAppearanceTrigger"/> identifying annotation appearance to be set.</param>
    /// <param name="state">The <see cref="PdfAppearanceState"/> object which identifies appearance to be set in the annotation's appearance dictionary.</param>
    /// <param name="value">The <see cref="PdfForm"/> appearance stream to be added to the annotation's appearance dictionary,
    /// or <c>null</c> to remove appearance with the specified <paramref name="trigger"/> and an empty <paramref name="state"/>.</param>
    /// <remarks>If the existing appearance is a stream and a non-empty <paramref name="state"/> is specified then it is
    /// replaced by a dictionary of substates.</remarks>
    public void Set(PdfAppearanceTrigger trigger, PdfAppearanceState state, PdfForm value)
    {
        // Unlike the Get overloads, this does not call Update first; it edits AP as it currently
        // stands.
        var apDictionary = AP;
        if (apDictionary is not null)
        {
            if (apDictionary.Indirect is not null)
                AP = apDictionary = apDictionary.Clone(true);
        }
        else
        {
            if (value is null)
                return;
            AP = apDictionary = PdfDictionary.Create(1);
        }
        // The empty state addresses the trigger entry itself, so a set stores a bare stream and
        // replaces any substate dictionary that was there.
        if (state.value is null)
        {
            if (value is null)
            {
                if (apDictionary.Remove(AppearanceDictionaryEntryInfos[(int)trigger].Key) && apDictionary.Count == 0)
                    AP = null;
            }
            else
                apDictionary[AppearanceDictionaryEntryInfos[(int)trigger]] = value.Dictionary.ParentStream;
        }
        else
        {
            var triggerEntryInfo = AppearanceDictionaryEntryInfos[(int)trigger];
            // Removing a named substate when the trigger has no entry, or only a bare stream,
            // changes nothing.
            if (value is null && (!apDictionary.ContainsKey(triggerEntryInfo.Key)
                || apDictionary[triggerEntryInfo].ObjectType == PdfBasicObjectType.Stream))
                return;
            PdfDictionary apEntry;
            if (apDictionary.ContainsKey(triggerEntryInfo.Key))
            {
                var apEntryObj = apDictionary[triggerEntryInfo];
                // Storing a named substate where a bare stream exists discards that stream and
                // starts a new substate dictionary holding only the new state.
                if (apEntryObj.ObjectType == PdfBasicObjectType.Stream)
                    apDictionary[triggerEntryInfo] = apEntry = PdfDictionary.Create(1);
                else
                {
                    apEntry = (PdfDictionary)apEntryObj;
                    // An indirect substate dictionary is cloned so that the edit stays local to
                    // this AP.
                    if (apEntry.Indirect is not null)
                        apDictionary[triggerEntryInfo.Key] = apEntry = apEntry.Clone(true);
                }
            }
            else
                apDictionary[triggerEntryInfo] = apEntry = PdfDictionary.Create(1);
            // A null value removes the substate, and empty containers are removed with it.
            if (value is null)
            {
                // Removal cascades only while containers become empty: the substate first, then
                // the trigger entry, then AP; the short-circuit stops at the first non-empty
                // container.
                if (apEntry.Remove(state.value) && apEntry.Count == 0
                    && apDictionary.Remove(triggerEntryInfo.Key) && apDictionary.Count == 0)
                    AP = null;
            }
            else
                apEntry[state.value] = value.Dictionary.ParentStream.IndirectParent;
        }
    }

    /// <summary>
    /// Sets the appearance stream that represents the annotation's normal appearance for the current state.
    /// </summary>
    /// <param name="value">The <see cref="PdfForm"/> appearance stream to be added to the annotation's appearance dictionary,
    /// or <c>null</c> to remove the normal appearance.</param>
    public void Set(PdfForm value)
    {
        // Writes under the current AS value, so without AS this sets or removes the bare normal
        // stream.
        this.Set(PdfAppearanceTrigger.Normal, this.State, value);
    }

    /// <summary>
    /// Marks beginning of the <see cref="PdfAppearance"/> initializing sequence.
    /// </summary>
    /// <remarks>While initializing, changes do not regenerate the appearance until <see cref="EndInit"/> is called.</remarks>
    public void BeginInit()
    {
        // A change raised before this call stays pending and is regenerated by the EndInit that
        // follows.
        this.isInitializing = true;
    }

    /// <summary>
    /// Marks end of the <see cref="PdfAppearance"/> initializing sequence.
    /// </summary>
    /// <remarks>Use the <see cref="EndInit"/> method to mark completion of initializing of this <see cref="PdfAppearance"/>.</remarks>
    public void EndInit()
    {
        EndInit(true);
    }

    /// <summary>
    /// Nothing happens unless initialization is active; with update false any change made meanwhile
    /// is discarded without regenerating.
    /// </summary>
    internal void EndInit(bool update)
    {
        if (this.isInitializing)
        {
            this.isInitializing = false;
            // Changes raised during initialization were never registered with the document, so
            // this call is what regenerates them.
            if (update)
                this.Update();
            else
                this.isChanged = false;
        }
    }

    /// <summary>
    /// Updates existing annotation's appearance dictionary to match new annotation's geometry, border and color settings.
    /// </summary>
    public void Refresh()
    {
        // Forcing regenerates even when no change is pending and even while initializing.
        this.Update(true);
    }

    internal void OnChanged()
    {
        // Only the first change after a regeneration does any work; later ones find the flag
        // raised and return.
        if (!this.isChanged)
        {
            if (!this.isInitializing)
            {
                var document = Document;
                // The document holds at most one pending appearance, so the one registered before
                // is regenerated before this one takes its place.
                document.ChangingAppearance?.Update();
                document.SetChangingAppearance(this);
            }
            this.isChanged = true;
        }
    }

    internal void Update(bool force = false)
    {
        // The non-short-circuit operator has no side effect here; either a pending change or force
        // enables the work.
        if (this.isChanged | force)
        {
            var document = Document;
            // Unregisters first, so the document never points at an appearance that is being or
            // has been regenerated.
            if (this == document.ChangingAppearance)
                document.SetChangingAppearance(null);
            // While initializing without force, isChanged stays raised so that EndInit can still
            // regenerate later.
            if (!this.isInitializing | force)
            {
                this.isChanged = false;
                // These annotation types never keep a generated appearance; their AP is removed on
                // every update.
                switch (Annotation.AnnotationType)
                {
                    case PdfAnnotationType.Link:
                    case PdfAnnotationType.Popup:
                    case PdfAnnotationType.Projection:
                        Clear();
                        return;
                }
                // Regeneration is left to the subclass only for annotations with non-empty bounds.
                if (IsVisible)
                    UpdateCore();
                else
                    Clear();
            }
        }
    }

    /// <summary>
    /// Starts from the annotation bounds, optionally moves the left and bottom edges to 0, and then
    /// shrinks the rectangle by the padding decoded from the array entry named by rdEntryInfo.
    /// </summary>
    private protected PdfRect GetContentBounds(PdfDictionaryEntryInfo rdEntryInfo, bool resetOrigin = true)
    {
        var bounds = (PdfRect)Annotation.Bounds;
        if (resetOrigin)
        {
            bounds.left = 0.0;
            bounds.bottom = 0.0;
        }
        bounds.Inflate(PdfPadding.FromArray(dictionary.GetValue<PdfArray>(rdEntryInfo)).Negate());
        return bounds;
    }

    /// <summary>
    /// Resizes the annotation so its content plus padding has the given size, keeping left and top
    /// fixed; with padding 2 on every side and size 100 by 20, the new bounds run from left to
    /// left+104 and from top-24 to top.
    /// </summary>
    private protected void SetContentBounds(PdfDictionaryEntryInfo rdEntryInfo, PdfSize size)
    {
        var bounds = Annotation.Bounds;
        var padding = PdfPadding.FromArray(dictionary.GetValue<PdfArray>(rdEntryInfo));
        var width = padding.Left + size.Width + padding.Right;
        var height = padding.Bottom + size.Height + padding.Top;
        // Bounds are rewritten only when the width or height actually differ.
        if (width != bounds.Width || height != bounds.Height)
            Annotation.SetBounds(bounds.Left, bounds.Top - height, bounds.Left + width, bounds.Top);
    }

    /// <summary>
    /// Maps the bounding box through the matrix and returns the transformation that carries that
    /// mapped rectangle onto the annotation bounds.
    /// </summary>
    internal static PdfMatrix ComputeTransform(PdfRectangle annotationBounds, PdfRectangle boundingBox, ref PdfMatrix transform)
    {
        var bounds = (PdfRect)boundingBox;
        transform.Transform(ref bounds);
        return PdfMatrix.CreateRectangleTransformation(bounds, (PdfRect)annotationBounds);
    }

    /// <summary>
    /// Fills the whole area from the origin with the color; a null color draws nothing at all.
    /// </summary>
    private protected static void DrawBackground(PdfContentGroup content, PdfSize size,
        PdfColor? color, double opacity, bool down = false)
    {
        if (color != null)
        {
            var path = content.Elements.AddPath(new List<PdfSubpath>(1)
                {
                    new(new PdfPoint(0.0, 0.0), size.Width, size.Height)
                }, PdfRenderingModes.Fill);
            if (down)
            {
                // For the down state the color is taken as RGB (white when it cannot be), its
                // complement is read as CMY with a 25% black component and converted back, which
                // darkens it.
                if (!color.GetValueOrDefault().TryGetRgb(out var r, out var g, out var b))
                    r = g = b = 1.0;
                PdfDeviceCMYKColorSpace.ConvertToRgb(1 - r, 1 - g, 1 - b, 0.25, out r, out g, out b);
                path.FillColor = PdfColor.FromRgb(r, g, b);
            }
            else
                path.FillColor = color.GetValueOrDefault();
            path.FillOpacity = opacity;
        }
    }

    /// <summary>
    /// Draws nothing for zero or negative width; otherwise optional bevels, then an optional outer
    /// stroke, with every path carrying the given opacity.
    /// </summary>
    private protected static void DrawBorder(PdfContentGroup content, PdfSize size, 
        PdfColor? color, double width, PdfBorderStyle style, PdfLineDashPattern dashPattern,
        double opacity, PdfColor backgroundColor, bool down = false)
    {
        if (width > 0.0)
        {
            if (style == PdfBorderStyle.Inset || style == PdfBorderStyle.Beveled)
            {
                // The bevels fill the band between width and twice the width from the edge,
                // leaving the outer band of one width for the stroke.
                var inset = width * 2.0;
                // The first polygon covers the left and top bands, the second one below covers the
                // bottom and right bands.
                var path = content.Elements.AddPath(new List<PdfSubpath>(1)
                {
                    new(new PdfPoint(width, width), true, new PdfPoint(inset, inset),
                        new PdfPoint(inset, size.Height - inset),
                        new PdfPoint(size.Width - inset, size.Height - inset),
                        new PdfPoint(size.Width - width, size.Height - width),
                        new PdfPoint(width, size.Height - width))
                }, PdfRenderingModes.Fill);
                path.FillOpacity = opacity;
                var path2 = content.Elements.AddPath(new List<PdfSubpath>(1)
                {
                    new(new PdfPoint(width, width), true, new PdfPoint(size.Width - width, width),
                        new PdfPoint(size.Width - width, size.Height - width),
                        new PdfPoint(size.Width - inset, size.Height - inset),
                        new PdfPoint(size.Width - inset, inset), new PdfPoint(inset, inset))
                }, PdfRenderingModes.Fill);
                path2.FillOpacity = opacity;
                // Inset uses gray 0.5 over 0.75 when up and black over white when down.
                if (style == PdfBorderStyle.Inset)
                {
                    if (down)
                    {
                        path.FillColor = PdfColors.Black;
                        path2.FillColor = PdfColors.White;
                    }
                    else
                    {
                        path.FillColor = PdfColor.FromGray(0.5);
                        path2.FillColor = PdfColor.FromGray(0.75);
                    }
                }
                else
                {
                    // Beveled darkens the background color with the same CMYK step used by
                    // DrawBackground, and the white and darkened bands swap sides when down.
                    if (!backgroundColor.TryGetRgb(out var r, out var g, out var b))
                        r = g = b = 1.0;
                    PdfDeviceCMYKColorSpace.ConvertToRgb(1 - r, 1 - g, 1 - b, 0.25, out r, out g, out b);
                    backgroundColor = PdfColor.FromRgb(r, g, b);
                    if (down)
                    {
                        path2.FillColor = PdfColors.White;
                        path.FillColor = backgroundColor;
                    }
                    else
                    {
                        path.FillColor = PdfColors.White;
                        path2.FillColor = backgroundColor;
                    }
                }
            }
            // The stroke needs a color, whereas the bevels above are drawn without one.
            if (color != null)
            {
                // The rectangle is inset by half the width so the whole stroke lies inside the
                // area; Underlined instead draws one line across the bottom at that height.
                var size2 = width / 2.0;
                var path = content.Elements.AddPath(new List<PdfSubpath>(1)
                {
                    style != PdfBorderStyle.Underlined ? new PdfSubpath(new PdfPoint(size2, size2), size.Width - width, size.Height - width) : new PdfSubpath(new PdfPoint(0.0, size2), new PdfPoint(size.Width, size2))
                }, PdfRenderingModes.Stroke);
                path.StrokeColor = color.GetValueOrDefault();
                path.StrokeWidth = width;
                // The dash pattern is applied only for the Dashed style, so a pattern stored with
                // another style leaves the line solid.
                if (style == PdfBorderStyle.Dashed)
                    path.StrokeDashPattern = dashPattern;
                path.StrokeOpacity = opacity;
            }
        }
    }

    /// <summary>
    /// Clips to the area inside the padding; with size 100 by 20 and padding 2 the clip is 96 by 16
    /// at (2, 2), and no clip is added when either side is not positive.
    /// </summary>
    private protected static void DrawClipRectangle(PdfContentGroup content, PdfSize size, Thickness padding)
    {
        var width = size.Width - padding.Left - padding.Right;
        var height = size.Height - padding.Bottom - padding.Top;
        if (width > 0.0 && height > 0.0)
        {
            content.Elements.AddPath(new List<PdfSubpath>(1)
            {
                new(new PdfPoint(padding.Left, padding.Bottom), width, height)
            }, PdfRenderingModes.Clip);
        }
    }

    private protected static void DrawTextAndIcon(PdfContentGroup content, PdfSize size, PdfFormattedText text, 
        PdfExternalObject icon, PdfTextPlacement textPlacement, double textRelativeExtent,
        Thickness borderPadding, bool fitToBounds,
        Thickness textPadding, PdfScaleCondition textScaleCondition, bool textScaleProportional,
        PdfPoint textAlignment, PdfPoint textOverflownAlignment, PdfPoint textOffset,
        Thickness iconPadding, PdfScaleCondition iconScaleCondition, bool iconScaleProportional,
        PdfPoint iconAlignment, PdfPoint iconOverflownAlignment, PdfPoint iconOffset = default)
    {
        // Border padding is doubled, or dropped entirely when fitToBounds is set; with size 100 by
        // 40 and padding 1 the content area is 96 by 36 starting at (2, 2).
        borderPadding = fitToBounds ? new Thickness() : borderPadding * 2.0;
        // Each dimension is clamped at 0, so a border wider than the area leaves an empty space
        // rather than a negative size.
        var availableSize = new PdfSize(Math.Max(size.Width - (borderPadding.Left + borderPadding.Right), 0.0), Math.Max(size.Height - (borderPadding.Bottom + borderPadding.Top), 0.0));
        switch (textPlacement)
        {
            case PdfTextPlacement.IconOnly:
                {
                    var formattedIconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition,
                        iconScaleProportional, iconAlignment, iconOverflownAlignment);
                    formattedIconObj.Format(availableSize);
                    formattedIconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
                    break;
                }

            // PDF coordinates grow upward, so the text takes the bottom strip and the icon is
            // drawn above it, starting at the text height.
            case PdfTextPlacement.TextBelowIcon:
                {
                    var formattedTextObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition,
                        textScaleProportional, textAlignment, textOverflownAlignment);
                    var formattedIconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition,
                        iconScaleProportional, iconAlignment, iconOverflownAlignment);
                    var textHeight = GetTextHeight(availableSize, textRelativeExtent, formattedTextObj, formattedIconObj);
                    var iconHeight = Math.Max(availableSize.Height - textHeight, 0.0);
                    formattedTextObj.Format(new PdfSize(availableSize.Width, textHeight));
                    formattedTextObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + textOffset.Y));
                    formattedIconObj.Format(new PdfSize(availableSize.Width, iconHeight));
                    formattedIconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + textHeight + iconOffset.Y));
                    break;
                }

            // The icon takes the bottom strip and the text is drawn above it, starting at the icon
            // height.
            case PdfTextPlacement.TextAboveIcon:
                {
                    var formattedTextObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition,
                        textScaleProportional, textAlignment, textOverflownAlignment);
                    var formattedIconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition,
                        iconScaleProportional, iconAlignment, iconOverflownAlignment);
                    var textHeight = GetTextHeight(availableSize, textRelativeExtent, formattedTextObj, formattedIconObj);
                    var iconHeight = Math.Max(availableSize.Height - textHeight, 0.0);
                    formattedIconObj.Format(new PdfSize(availableSize.Width, iconHeight));
                    formattedIconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
                    formattedTextObj.Format(new PdfSize(availableSize.Width, textHeight));
                    formattedTextObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + iconHeight + textOffset.Y));
                    break;
                }

            // The icon takes the left part and the text starts after the icon width.
            case PdfTextPlacement.TextRightOfIcon:
                {
                    var formattedTextObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition,
                        textScaleProportional, textAlignment, textOverflownAlignment);
                    var formattedIconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition,
                        iconScaleProportional, iconAlignment, iconOverflownAlignment);
                    var textWidth = GetTextWidth(availableSize, textRelativeExtent, formattedTextObj, formattedIconObj);
                    var iconWidth = Math.Max(availableSize.Width - textWidth, 0.0);
                    formattedIconObj.Format(new PdfSize(iconWidth, availableSize.Height));
                    formattedIconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
                    formattedTextObj.Format(new PdfSize(textWidth, availableSize.Height));
                    formattedTextObj.Draw(content, new PdfPoint(borderPadding.Left + iconWidth + textOffset.X, borderPadding.Bottom + textOffset.Y));
                    break;
                }

            // The text takes the left part and the icon starts after the text width.
            case PdfTextPlacement.TextLeftOfIcon:
                {
                    var formattedTextObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition,
                        textScaleProportional, textAlignment, textOverflownAlignment);
                    var formattedIconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition,
                        iconScaleProportional, iconAlignment, iconOverflownAlignment);
                    var textWidth = GetTextWidth(availableSize, textRelativeExtent, formattedTextObj, formattedIconObj);
                    var iconWidth = Math.Max(availableSize.Width - textWidth, 0.0);
                    formattedTextObj.Format(new PdfSize(textWidth, availableSize.Height));
                    formattedTextObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + textOffset.Y));
                    formattedIconObj.Format(new PdfSize(iconWidth, availableSize.Height));
                    formattedIconObj.Draw(content, new PdfPoint(borderPadding.Left + textWidth + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
                    break;
                }

            case PdfTextPlacement.TextOverIcon:
                {
                    // The icon is drawn first so that the text, drawn afterwards in the same full
                    // area, appears on top of it.
                    var formattedIconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition,
                        iconScaleProportional, iconAlignment, iconAlignment);
                    formattedIconObj.Format(availableSize);
                    formattedIconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
                    var formattedTextObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition,
                        textScaleProportional, textAlignment, textOverflownAlignment);
                    formattedTextObj.Format(availableSize);
                    formattedTextObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + textOffset.Y));
                    break;
                }

            // TextOnly and any other value draw only the text, and only when there is text.
            default:
                {
                    if (text != null)
                    {
                        var formattedTextObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition,
                            textScaleProportional, textAlignment, textOverflownAlignment);
                        formattedTextObj.Format(availableSize);
                        formattedTextObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + textOffset.Y));
                    }
                    break;
                }
        }
    }

    /// <summary>
    /// An extent strictly between 0 and 1 is a fixed fraction of the height; otherwise the text is
    /// formatted into the full area first, and its padded height is used when the result does not
    /// report IsScaled.
    /// </summary>
    private static double GetTextHeight(PdfSize availableSize, double textRelativeExtent, 
        PdfFormattedContentObject formattedTextObj, PdfFormattedContentObject formattedIconObj)
    {
        double textHeight;
        if ((textRelativeExtent > 0.0) && (textRelativeExtent < 1.0))
            textHeight = textRelativeExtent * availableSize.Height;
        else
        {
            formattedTextObj.Format(availableSize);
            if (formattedTextObj.IsScaled)
            {
                // The text reported IsScaled, so the icon is formatted too; when the icon does not
                // report IsScaled, the text gets whatever height the icon leaves.
                formattedIconObj.Format(availableSize);
                if (formattedIconObj.IsScaled)
                {
                    // When both report IsScaled, an extent between -1 and 0 gives the fraction by
                    // its magnitude; for example, -0.3 over a height of 40 gives 12.
                    if ((textRelativeExtent < 0.0) && (textRelativeExtent > -1.0))
                        textRelativeExtent = -textRelativeExtent;
                    else
                    {
                        // Otherwise the height is split in proportion to the padded heights; for
                        // example, text 20 and icon 60 over a height of 40 give 0.25 of it, which
                        // is 10.
                        var w1 = formattedTextObj.PaddedHeight;
                        textRelativeExtent = w1 / (w1 + formattedIconObj.PaddedHeight);
                    }
                    textHeight = textRelativeExtent * availableSize.Height;
                }
                else
                    textHeight = Math.Max(availableSize.Height - formattedIconObj.PaddedHeight, 0.0);
            }
            else
                textHeight = formattedTextObj.PaddedHeight;
        }
        return textHeight;
    }

    /// <summary>
    /// Same decision as GetTextHeight, applied to widths for placements that put text beside the
    /// icon.
    /// </summary>
    private static double GetTextWidth(PdfSize availableSize, double textRelativeExtent,
        PdfFormattedContentObject formattedTextObj, PdfFormattedContentObject formattedIconObj)
    {
        double textWidth;
        if ((textRelativeExtent > 0.0) && (textRelativeExtent < 1.0))
            textWidth = textRelativeExtent * availableSize.Width;
        else
        {
            formattedTextObj.Format(availableSize);
            if (formattedTextObj.IsScaled)
            {
                formattedIconObj.Format(availableSize);
                if (formattedIconObj.IsScaled)
                {
                    if ((textRelativeExtent < 0.0) && (textRelativeExtent > -1.0))
                        textRelativeExtent = -textRelativeExtent;
                    else
                    {
                        var w1 = formattedTextObj.PaddedWidth;
                        textRelativeExtent = w1 / (w1 + formattedIconObj.PaddedWidth);
                    }
                    textWidth = textRelativeExtent * availableSize.Width;
                }
                else
                    textWidth = Math.Max(availableSize.Width - formattedIconObj.PaddedWidth, 0.0);
            }
            else
                textWidth = formattedTextObj.PaddedWidth;
        }
        return textWidth;
    }

    /// <summary>
    /// Null text forces IconOnly and a null icon forces TextOnly; when both are null the icon check
    /// runs last, so the result is TextOnly.
    /// </summary>
    private protected static PdfTextPlacement CoerceTextPlacement(PdfTextPlacement textPlacement, 
        PdfFormattedText text, PdfExternalObject icon)
    {
        if (text == null)
            textPlacement = PdfTextPlacement.IconOnly;
        if (icon == null)
            textPlacement = PdfTextPlacement.TextOnly;
        return textPlacement;
    }

    private protected void Clear()
    {
        // Removes the whole AP entry, so every trigger's streams go at once.
        AP = null;
    }

    /// <summary>
    /// Called by Update only for visible annotations of types other than Link, Popup and
    /// Projection, after the pending flag has been cleared.
    /// </summary>
    private protected abstract void UpdateCore();

    /// <summary>
    /// Renames a state across the N, R and D entries; an annotation without AP is left as it is.
    /// </summary>
    private protected void Move(PdfAppearanceState oldState, PdfAppearanceState newState)
    {
        var apDictionary = AP;
        if (apDictionary is null)
            return;
        foreach (var subType in AppearanceDictionaryEntryInfos)
        {
            var apEntryObj = apDictionary[subType];
            if (apEntryObj is not null)
            {
                if (apEntryObj.ObjectType == PdfBasicObjectType.Stream)
                {
                    // A bare stream is moved under the new name only when leaving the empty state
                    // for a named one; in every other case the stream stays as it is.
                    if (oldState.IsEmpty && !newState.IsEmpty)
                    {
                        var apEntry = PdfDictionary.Create(1);
                        // The stream is referenced through its indirect parent, the same form that
                        // substate dictionaries use elsewhere here.
                        apEntry.Add(newState.value, ((PdfStream)apEntryObj).IndirectParent);
                        apDictionary[subType] = apEntry;
                    }
                }
                else
                {
                    var apEntry = (PdfDictionary)apEntryObj;
                    // The entry is moved from the old key to the new one, replacing any entry
                    // already stored under the new name.
                    if (apEntry.TryGetValue(oldState.value, out var asObj))
                    {
                        apEntry.Remove(oldState.value);
                        apEntry[newState.value] = asObj;
                    }
                }
            }
        }
    }

    internal void CloneMembers(PdfAppearance source)
    {
        var document = Document;
        // Within the same document the source objects are assigned directly; across documents each
        // object goes through GetOrClone for this document.
        if (document == source.Document)
        {
            AP = source.AP;
            Border = source.Border;
            C = source.C;
            IC = source.IC;
            BorderEffect = source.BorderEffect;
            BorderStyleDictionary = source.BorderStyleDictionary;
            Characteristics = source.Characteristics;
        }
        else
        {
            C = (PdfArray)source.C.GetOrClone(document);
            IC = (PdfArray)source.IC.GetOrClone(document);
            AP = (PdfDictionary)source.AP.GetOrClone(document);
            Border = source.Border.GetOrClone(document);
            BorderEffect = source.BorderEffect.GetOrClone(document);
            BorderStyleDictionary = source.BorderStyleDictionary.GetOrClone(document);
            Characteristics = source.Characteristics.GetOrClone(document);
        }
        // The state, DA and Q are copied as they are in both cases; no OnChanged is raised.
        this.State = source.State;
        this.DA = source.DA;
        this.Q = source.Q;
    }
}
