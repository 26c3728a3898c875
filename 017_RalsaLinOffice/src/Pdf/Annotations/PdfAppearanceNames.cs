/*
 * Maps annotation icon enums onto a table of appearance templates and builds appearance forms from
 * those templates for a target document. Each table entry holds a size and up to three trigger
 * slots. On first use, a slot loads its template form from the shared resource document. It then
 * clones that template into the caller's document, may recolor the elements drawn in the
 * template's own color, and may cache the result in the document's appearance name tree. The
 * template color comes from the key text itself, and a separate helper fades any form to a given
 * opacity.
 */
using System;
using System.Globalization;
using System.Text;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;
using RalsaLin.Office.Pdf.Text.Fonts;

namespace RalsaLin.Office.Pdf.Annotations
{
    /// <summary>
    /// Extension methods over the appearance enums; all template state lives in the static
    /// nameInfos table, which is indexed directly by the enum value.
    /// </summary>
    internal static class PdfAppearanceNames
    {
        /// <summary>
        /// Resource key given to the transparency-group form once it is placed into the final form
        /// in ToTransparentAppearance.
        /// </summary>
        private static readonly PdfName MWFOFormName = PdfName.Intern("MWFOForm");
        /// <summary>
        /// Resource key the transparency-group form carries while its own content is built in
        /// ToTransparentAppearance.
        /// </summary>
        private static readonly PdfName FormName = PdfName.Intern("Form");

        /// <summary>
        /// Inclusive first/last pairs for each icon family. The family enum values are offset from
        /// First, and the Last - First span bounds them. The stamp range ends at
        /// StampDynamicConfidential, so it includes the dynamic stamps.
        /// </summary>
        private const PdfAppearanceName StickyNoteFirst = PdfAppearanceName.StickyNoteCheckmark;
        private const PdfAppearanceName StickyNoteLast = PdfAppearanceName.StickyNoteUpLeftArrow;
        private const PdfAppearanceName FileAttachmentFirst = PdfAppearanceName.FileAttachmentGraph;
        private const PdfAppearanceName FileAttachmentLast = PdfAppearanceName.FileAttachmentTag;
        private const PdfAppearanceName SoundFirst = PdfAppearanceName.SoundEar;
        private const PdfAppearanceName SoundLast = PdfAppearanceName.SoundSound;
        private const PdfAppearanceName StampFirst = PdfAppearanceName.StampApproved;
        private const PdfAppearanceName StampLast = PdfAppearanceName.StampDynamicConfidential;
        private const PdfAppearanceName StampDynamicFirst = PdfAppearanceName.StampDynamicRevised;
        private const PdfAppearanceName StampDynamicLast = PdfAppearanceName.StampDynamicConfidential;

        /// <summary>
        /// Entry 0 is a default struct with a null trigger array and a default size. Lookups for
        /// that slot therefore return a default size and a null appearance. For icon keys, the text
        /// between the last '+' and the following '-' holds the template color as R:G:B.
        /// </summary>
        private static readonly PdfAppearanceNameInfo[] nameInfos = new PdfAppearanceNameInfo[] { // Must match order of PdfAppearanceName enum
            new PdfAppearanceNameInfo(),
            new PdfAppearanceNameInfo(new PdfSize(19, 19), "~icon+Check+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Checkmark+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Circle+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(24, 24), "~icon+Comment+255:209:0-ENU-0", "~icon+CommentSelected+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(19, 19), "~icon+Cross+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+CrossHairs+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Help+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(17, 20), "~icon+Insert+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(13, 18), "~icon+Key+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(13, 20), "~icon+NewParagraph+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(18, 20), "~icon+Note+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Paragraph+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+RightArrow+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 17), "~icon+RightPointer+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 19), "~icon+Star+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(17, 20), "~icon+UpArrow+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(17, 17), "~icon+UpLeftArrow+255:209:0-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Graph+64:85:255-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(7, 17), "~icon+Paperclip+64:85:255-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(14, 20), "~icon+PushPin+64:85:255-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 16), "~icon+Tag+64:85:255-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(19, 20), "~icon+Ear+64:85:255-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(13, 18), "~icon+Mic+64:85:255-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(20, 15), "~icon+Speaker+64:85:255-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Approved-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Experimental-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "NotApproved-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "AsIs-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Expired-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "NotForPublicRelease-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Confidential-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Final-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Sold-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Departmental-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "ForComment-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "TopSecret-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Draft-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "ForPublicRelease-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(163.5, 49.5), "SBApproved-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(218.622, 49.5), "SBNotApproved-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(113.143, 49.748), "SBDraft-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(97.798, 49.748), "SBFinal-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(175.875, 49.5), "SBCompleted-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(209.623, 49.5), "SBConfidential-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(290.036, 49.553), "SBForPublicRelease-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(346.036, 49.553), "SBNotForPublicRelease-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(211.872, 49.5), "SBForComment-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(91.035, 49.748), "SBVoid-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(304.036, 49.552), "SBPreliminaryResults-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(275, 49.553), "SBInformationOnly-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(99.694, 30.337), "SHWitness-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(99.694, 30.337), "SHInitialHere-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(99.694, 30.337), "SHSignHere-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(23.289, 20.452), "SHAccepted-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(22.684, 22.659), "SBRejected-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(127.47, 55.845), "#DRevised-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(255.638, 55.109), "#DReviewed-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(255.638, 55.109), "#DReceived-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(255.637, 53.826), "#DApproved-ENU-0"),
            new PdfAppearanceNameInfo(new PdfSize(163.278, 57.097), "#DConfidential-ENU-0"),
        };

        /// <summary>
        /// A sticky-note value of 0 becomes -1 and maps to Unknown, so family values are expected
        /// to start at 1.
        /// </summary>
        public static PdfAppearanceName ToName(this PdfStickyNoteIcon value)
        {
            return ToName((int)value - 1, StickyNoteFirst, StickyNoteLast);
        }

        public static PdfAppearanceName ToName(this PdfFileAttachmentIcon value)
        {
            return ToName((int)value - 1, FileAttachmentFirst, FileAttachmentLast);
        }

        public static PdfAppearanceName ToName(this PdfSoundIcon value)
        {
            return ToName((int)value - 1, SoundFirst, SoundLast);
        }

        public static PdfAppearanceName ToName(this PdfStampIcon value)
        {
            return ToName((int)value - 1, StampFirst, StampLast);
        }

        /// <summary>
        /// value is a zero-based offset within the family. For example, offset 2 from
        /// StickyNoteFirst gives StickyNoteFirst + 2. A negative offset, or one past Last - First,
        /// yields Unknown instead of a name from another family.
        /// </summary>
        private static PdfAppearanceName ToName(int value, PdfAppearanceName first, PdfAppearanceName last)
        {
            if (value < 0 || value > (int)last - (int)first)
                return PdfAppearanceName.Unknown;
            return (PdfAppearanceName)((int)first + value);
        }

        public static bool IsDynamicStamp(this PdfAppearanceName value)
        {
            // Inclusive range check, so it depends on the dynamic stamps staying contiguous and
            // last in the enum.
            return PdfAppearanceName.StampDynamicRevised <= value && value <= PdfAppearanceName.StampDynamicConfidential;
        }

        public static PdfSize GetSize(this PdfAppearanceName name)
        {
            // No range check: an enum value outside the table throws IndexOutOfRangeException.
            return nameInfos[(int)name].Size;
        }

        public static PdfForm GetAppearance(this PdfAppearanceName name, PdfDocument document, PdfColor? color = null, PdfAppearanceTrigger trigger = PdfAppearanceTrigger.Normal, bool cacheAppearance = true)
        {
            // May return null for Unknown, or for a trigger whose slot was left empty because its
            // key was missing or equal to the normal key.
            return nameInfos[(int)name].GetAppearance(document, color, trigger, cacheAppearance);
        }

        /// <summary>
        /// Builds two new forms of the source's size and leaves the source form unchanged. The
        /// inner wrapper isolates the source inside a transparency group. The outer form then draws
        /// that group with one fill and stroke opacity, so overlapping parts fade as a single unit
        /// rather than each getting darker.
        /// </summary>
        public static PdfForm ToTransparentAppearance(this PdfForm form, double opacity)
        {
            var document = form.Document;
            var formSize = form.BoundingBox.Size;

            // Wrap the source appearance in a transparency group
            var outerForm = new PdfForm(document, formSize)
            {
                Group = PdfTransparencyGroupAttributes.Create(),
                ResourceKey = new PdfResourceKey(FormName)
            };
            var outerContent = outerForm.Content;
            outerContent.BeginEdit();
            outerContent.Elements.AddForm(form);
            outerContent.EndEdit(false);

            // Apply transparency
            form = new PdfForm(document, formSize);
            // The group form's key is switched only after its own content has been written, and
            // before it is added to the final form.
            outerForm.ResourceKey = new PdfResourceKey(MWFOFormName);
            var content = form.Content;
            content.BeginEdit();
            var extGStateElement = content.Elements.AddForm(outerForm);
            var extGStateFormat = extGStateElement.Format;
            // Opacity is set on the element that draws the whole group, so it applies once to the
            // combined result.
            extGStateFormat.Fill.Opacity = opacity;
            extGStateFormat.Stroke.Opacity = opacity;
            content.EndEdit(false);
            return form;
        }

        /// <summary>
        /// Immutable per-name record. Slot 0 of triggerInfos serves the normal trigger; the other
        /// two slots stay null when they would only duplicate the normal key.
        /// </summary>
        private struct PdfAppearanceNameInfo
        {
            public readonly PdfSize Size;
            private readonly AppearanceTriggerInfo[] triggerInfos;

            public PdfAppearanceNameInfo(PdfSize size, string normalAppearanceName, string rolloverAppearanceName = null, string downAppearanceName = null)
            {
                Size = size;
                // Slot order must follow the integer values of PdfAppearanceTrigger, because
                // GetAppearance indexes this array by the cast trigger value.
                triggerInfos = new AppearanceTriggerInfo[]
                {
                    new AppearanceTriggerInfo(normalAppearanceName),
                    rolloverAppearanceName == null || rolloverAppearanceName == normalAppearanceName ? null : new AppearanceTriggerInfo(rolloverAppearanceName),
                    downAppearanceName == null || downAppearanceName == normalAppearanceName ? null : new AppearanceTriggerInfo(downAppearanceName),
                };
            }

            public PdfForm GetAppearance(PdfDocument document, PdfColor? color, PdfAppearanceTrigger trigger, bool cacheAppearance)
            {
                // The first ?. covers the default entry 0, and the second covers empty trigger
                // slots; both cases return null.
                return triggerInfos?[(int)trigger]?.GetAppearance(document, color, cacheAppearance);
            }

            /// <summary>
            /// One per template key. It holds the lazily loaded template and its parsed color,
            /// shared by every document that asks for this key.
            /// </summary>
            private sealed class AppearanceTriggerInfo
            {
                private readonly string key;
                private PdfForm templateAppearance;
                private bool templateHasColor;
                private ColorRgb templateColorRgb;

                public AppearanceTriggerInfo(string key)
                {
                    this.key = key;
                }

                /// <summary>
                /// Color is honoured only when all of these hold: a color is given, the template
                /// loads, its key carries a color, and the color converts to device RGB. Otherwise
                /// the plain key and the unmodified clone are used.
                /// </summary>
                public PdfForm GetAppearance(PdfDocument document, PdfColor? color, bool cacheAppearance)
                {
                    ColorRgb colorRgb = new ColorRgb();
                    // GetTemplateAppearance must run before templateHasColor is read, since that
                    // call is what sets the flag; the && order keeps that sequence.
                    bool hasColor = color != null && GetTemplateAppearance() != null && templateHasColor && ColorRgb.TryCreate(color.Value, out colorRgb);
                    PdfForm appearance;
                    if (cacheAppearance)
                    {
                        // Cached copies are keyed per document and per color. For example, Check
                        // in red 255:0:0 is stored under its own name, separate from the default
                        // yellow one, and later calls with the same color return the same form.
                        var names = document.Names.Appearances;
                        var appearanceKey = hasColor ? CreateKey(key, colorRgb) : CreateKey(key);
                        if (!names.TryGetValue(appearanceKey, out appearance))
                            names.Add(appearanceKey, appearance = CreateAppearance(document, hasColor, colorRgb));
                    }
                    else
                    {
                        appearance = CreateAppearance(document, hasColor, colorRgb);
                    }
                    return appearance;
                }

                /// <summary>
                /// Clones the template's indirect stream object and attaches it to the target
                /// document. Recoloring happens only when the requested color differs from the
                /// template color, so a request for the template's own color skips the content
                /// edit.
                /// </summary>
                private PdfForm CreateAppearance(PdfDocument document, bool hasColor, ColorRgb colorRgb)
                {
                    var appearance = GetTemplateAppearance();

                    // Create the form in target document
                    var formObject = appearance.Dictionary.ParentStream.IndirectParent.Clone(false);
                    // The clone must be re-parented into the target document before its dictionary
                    // is turned into a PdfForm there.
                    document.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(formObject);
                    appearance = ((PdfStream)formObject.Value).Dictionary.GetOrCreateAttachedObject<PdfForm>();

                    if (hasColor && colorRgb != templateColorRgb)
                    {
                        var color = colorRgb.ToColor();
                        var content = appearance.Content;
                        content.BeginEdit();
                        // Only fill and stroke colors exactly equal to the template color are
                        // replaced. Other colors in the icon, such as outlines, keep their values,
                        // and group elements are skipped.
                        foreach (var contentElement in content.Elements.All())
                        {
                            if (!(contentElement is PdfVisualContentElement element) || element.ElementType == PdfContentElementType.Group)
                                continue;

                            if (PdfAppearanceNameInfo.ColorRgb.TryCreate(element.FillColor, out ColorRgb tempColorRgb)
                                && tempColorRgb == templateColorRgb)
                            {
                                element.FillColor = color;
                            }
                            if (PdfAppearanceNameInfo.ColorRgb.TryCreate(element.StrokeColor, out tempColorRgb)
                                && tempColorRgb == templateColorRgb)
                            {
                                element.StrokeColor = color;
                            }
                        }
                        content.EndEdit(false);
                    }

                    return appearance;
                }

                /// <summary>
                /// Double-checked lock on the shared resource document, so concurrent first calls
                /// load the template from it only once.
                /// </summary>
                private PdfForm GetTemplateAppearance()
                {
                    if (templateAppearance == null)
                    {
                        var document = PdfResources.Document;
                        lock (document)
                        {
                            if (templateAppearance == null)
                            {
                                // The indexer lookup uses the plain key, so the template must
                                // exist under that exact UTF-16BE string.
                                templateAppearance = PdfResources.Document.Names.Appearances[CreateKey(key)];

                                // Keys without a '+' color segment, such as the stamp keys, parse
                                // as no color, so those appearances are never recolored.
                                templateHasColor = ColorRgb.TryParseFromKey(key, out templateColorRgb);
                            }
                        }
                    }
                    return templateAppearance;
                }

                private static PdfString CreateKey(string key)
                {
                    return PdfString.Create(key, PdfEncoding.UTF16BE, PdfStringForm.Literal);
                }

                /// <summary>
                /// Replaces the color segment of the key. For example,
                /// "~icon+Check+255:209:0-ENU-0" with color 10:20:30 becomes
                /// "~icon+Check+10:20:30-ENU-0". This method is called only when the template key
                /// parsed as colored, so a '+' and a later '-' are present.
                /// </summary>
                private static PdfString CreateKey(string key, ColorRgb colorRgb)
                {
                    var sb = StringBuilderCache.Acquire(16);
                    int iPlus = key.LastIndexOf('+') + 1;
                    sb.Append(key.Substring(0, iPlus));
                    colorRgb.AppendToKey(sb);
                    sb.Append(key.Substring(key.IndexOf('-', iPlus)));
                    return CreateKey(StringBuilderCache.ReleaseAndToString(sb));
                }
            }

            /// <summary>
            /// 8-bit device RGB triple used to compare colors exactly and to build cache keys.
            /// </summary>
            private readonly struct ColorRgb : IEquatable<ColorRgb>
            {
                public readonly byte R, G, B;

                private ColorRgb(byte r, byte g, byte b)
                {
                    R = r;
                    G = g;
                    B = b;
                }

                public static bool TryCreate(PdfColor color, out ColorRgb colorRgb)
                {
                    // Fails for colors that have no device RGB form; callers then fall back to the
                    // uncolored path.
                    if (color.TryGetDeviceRgb(out byte r, out byte g, out byte b))
                    {
                        colorRgb = new ColorRgb(r, g, b);
                        return true;
                    }
                    colorRgb = new ColorRgb();
                    return false;
                }

                public PdfColor ToColor()
                {
                    // Scales each byte into the 0..1 range, so 255 becomes 1.0 and 209 becomes
                    // about 0.8196.
                    return PdfColor.FromRgb(R / 255d, G / 255d, B / 255d);
                }

                public StringBuilder AppendToKey(StringBuilder sb)
                {
                    return sb.Append(R).Append(':').Append(G).Append(':').Append(B);
                }

                /// <summary>
                /// Reads R:G:B from the text between the last '+' and the next '-'. For
                /// "~icon+Check+255:209:0-ENU-0", this gives R=255, G=209 and B=0.
                /// NumberStyles.None accepts digits only, and byte parsing rejects values above
                /// 255, so either case returns false.
                /// </summary>
                public static bool TryParseFromKey(string key, out ColorRgb colorRgb)
                {
                    colorRgb = new ColorRgb();

                    const NumberStyles digitStyle = NumberStyles.None;
                    int i, j;

                    i = key.LastIndexOf('+') + 1;
                    // LastIndexOf returns -1 when there is no '+', so i becomes 0 and the key is
                    // treated as having no color.
                    if (i <= 0)
                        return false;
                    j = key.IndexOf(':', i);
                    // IndexOf returns -1 when the separator is missing, which the j <= 0 test
                    // treats as failure.
                    if (j <= 0 || !byte.TryParse(key.Substring(i, j - i), NumberStyles.None, NumberFormatInfo.InvariantInfo, out byte r))
                        return false;

                    i = ++j;
                    j = key.IndexOf(':', i);
                    if (j <= 0 || !byte.TryParse(key.Substring(i, j - i), digitStyle, NumberFormatInfo.InvariantInfo, out byte g))
                        return false;

                    i = ++j;
                    j = key.IndexOf('-', i);
                    if (j <= 0 || !byte.TryParse(key.Substring(i, j - i), digitStyle, NumberFormatInfo.InvariantInfo, out byte b))
                        return false;

                    colorRgb = new ColorRgb(r, g, b);
                    return true;
                }

                #region Object overrides

                public override bool Equals(object obj)
                {
                    return obj is ColorRgb value ? Equals(value) : false;
                }

                public bool Equals(ColorRgb other)
                {
                    return R == other.R && G == other.G && B == other.B;
                }

                public override int GetHashCode()
                {
                    // Packs the three bytes into 24 bits. For example, 255:209:0 gives 0xFF |
                    // (0xD1 << 8) = 0xD1FF, so distinct colors never collide.
                    return R | (G << 8) | (B << 16);
                }

                public override string ToString()
                {
                    return R + ":" + G + ":" + B;
                }

                public static bool operator ==(ColorRgb first, ColorRgb second)
                {
                    return first.Equals(second);
                }

                public static bool operator !=(ColorRgb first, ColorRgb second)
                {
                    return !(first == second);
                }

                #endregion
            }
        }
    }
}
