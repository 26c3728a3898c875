/*
 * Maps annotation icon enums to built-in appearance names and builds `PdfForm` appearances for
 * those names, optionally recolored and made transparent. The `ToName` overloads turn an icon
 * value into a `PdfAppearanceName`, and that name indexes `nameInfos` for a size and up to three
 * trigger entries. Each trigger entry lazily loads its template form from the shared
 * `PdfResources.Document` under a lock. It then clones that form into the target document and
 * replaces the template's own color with the requested one. Results are cached in the target
 * document's `Names.Appearances`, keyed by the template key with the color part swapped, so each
 * distinct icon/color pair is created once per document.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Text;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Annotations {
    static class PdfAppearanceNames {
        /// <summary>
        /// Resource keys used by `ToTransparentAppearance`: the group form is registered as "Form"
        /// while the original form is placed into it, then as "MWFOForm" inside the outer form.
        /// </summary>
        static readonly PdfName MWFOFormName = PdfName.Intern("MWFOForm");
        static readonly PdfName FormName = PdfName.Intern("Form");

        /// <summary>
        /// Inclusive bounds of contiguous `PdfAppearanceName` ranges; `ToName` relies on every
        /// value between first and last belonging to that family. The stamp range ends at
        /// `StampDynamicConfidential`, so it also covers the dynamic stamps.
        /// </summary>
        const PdfAppearanceName StickyNoteFirst = PdfAppearanceName.StickyNoteCheckmark;
        const PdfAppearanceName StickyNoteLast = PdfAppearanceName.StickyNoteUpLeftArrow;

        const PdfAppearanceName FileAttachmentFirst = PdfAppearanceName.FileAttachmentGraph;
        const PdfAppearanceName FileAttachmentLast = PdfAppearanceName.FileAttachmentTag;

        const PdfAppearanceName SoundFirst = PdfAppearanceName.SoundEar;
        const PdfAppearanceName SoundLast = PdfAppearanceName.SoundSound;

        const PdfAppearanceName StampFirst = PdfAppearanceName.StampApproved;
        const PdfAppearanceName StampLast = PdfAppearanceName.StampDynamicConfidential;

        const PdfAppearanceName StampDynamicFirst = PdfAppearanceName.StampDynamicRevised;
        const PdfAppearanceName StampDynamicLast = PdfAppearanceName.StampDynamicConfidential;

        /// <summary>
        /// Icon enums start at 1, so the value is shifted down by one; for example, 1 maps to
        /// `StickyNoteFirst`, and 0 gives offset -1, which becomes `Unknown`.
        /// </summary>
        public static PdfAppearanceName ToName(this PdfStickyNoteIcon value) {
            return ToName((int)value - 1, StickyNoteFirst, StickyNoteLast);
        }

        public static PdfAppearanceName ToName(this PdfFileAttachmentIcon value) {
            return ToName((int)value - 1, FileAttachmentFirst, FileAttachmentLast);
        }

        public static PdfAppearanceName ToName(this PdfSoundIcon value) {
            return ToName((int)value - 1, SoundFirst, SoundLast);
        }

        public static PdfAppearanceName ToName(this PdfStampIcon value) {
            return ToName((int)value - 1, StampFirst, StampLast);
        }

        /// <summary>
        /// Treats `value` as a zero-based offset into `[first, last]`; for example, with a range of
        /// 18 names, offsets 0 to 17 are valid and 18 or any negative offset returns `Unknown`.
        /// </summary>
        static PdfAppearanceName ToName(int value, PdfAppearanceName first, PdfAppearanceName last) {
            if(value < 0 || value > (int)last - (int)first)
                return PdfAppearanceName.Unknown;

            return (PdfAppearanceName)((int)first + value);
        }

        /// <summary>
        /// True only for the contiguous range `StampDynamicRevised` to `StampDynamicConfidential`.
        /// </summary>
        public static bool IsDynamicStamp(this PdfAppearanceName value) {
            return value >= PdfAppearanceName.StampDynamicRevised && value <= PdfAppearanceName.StampDynamicConfidential;
        }

        /// <summary>
        /// Indexes `nameInfos` by the enum's numeric value; the `Unknown` slot is a default struct,
        /// so it yields a default `PdfSize`.
        /// </summary>
        public static PdfSize GetSize(this PdfAppearanceName name) {
            return nameInfos[(int)name].Size;
        }

        /// <summary>
        /// Returns null for `Unknown`, and also for a trigger that has no separate appearance,
        /// since that slot is null rather than falling back to `Normal`.
        /// </summary>
        public static PdfForm GetAppearance(this PdfAppearanceName name, PdfDocument document, PdfColor? color = null, PdfAppearanceTrigger trigger = PdfAppearanceTrigger.Normal, bool cacheAppearance = true) {
            return nameInfos[(int)name].GetAppearance(document, color, trigger, cacheAppearance);
        }


        /// <summary>
        /// Nests the form twice so that one opacity applies to the composited result: the inner
        /// form becomes a transparency group, and the outer form draws that group with fill and
        /// stroke opacity set.
        /// </summary>
        public static PdfForm ToTransparentAppearance(this PdfForm form, double opacity) {
            PdfDocument document = form.Document;
            PdfSize size = form.BoundingBox.Size;

            // The transparency group makes the wrapped content composite as a unit before opacity
            // is applied, so overlapping shapes do not show through each other.
            PdfForm mwfoForm = new PdfForm(document, size) {
                Group = PdfTransparencyGroupAttributes.Create(),
                ResourceKey = new PdfResourceKey(FormName)
            };
            PdfContent mwfoCt = mwfoForm.Content;
            mwfoCt.BeginEdit();
            mwfoCt.Elements.AddForm(form, (PdfContentElement)null);
            mwfoCt.EndEdit(false);

            // `form` is reused for the new outer form; the caller's form stays unchanged and is
            // now referenced from inside `mwfoForm`.
            form = new PdfForm(document, size);
            mwfoForm.ResourceKey = new PdfResourceKey(MWFOFormName);
            PdfContent ct = form.Content;
            ct.BeginEdit();
            var formElem = ct.Elements.AddForm(mwfoForm, (PdfContentElement)null);
            // Opacity goes on the element that draws the group, not on the group's content, so a
            // value of 0.5 halves the whole icon uniformly.
            PdfContentFormat state = formElem.Format;
            state.Fill.Opacity = opacity;
            state.Stroke.Opacity = opacity;
            ct.EndEdit(false);

            return form;
        }

        /// <summary>
        /// One entry per `PdfAppearanceName`, in the enum's numeric order, because the array is
        /// indexed by `(int)name`; entry 0 is the empty default used for `Unknown`. Keys with a
        /// "+R:G:B-" segment (the icons) have a recolorable template color, while stamp keys have
        /// no '+' and are never recolored.
        /// </summary>
        static readonly PdfAppearanceNameInfo[] nameInfos = { 
            new PdfAppearanceNameInfo() { },
            new PdfAppearanceNameInfo(new PdfSize(19, 19), "~icon+Check+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Checkmark+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Circle+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(24, 24), "~icon+Comment+255:209:0-ENU-0", "~icon+CommentSelected+255:209:0-ENU-0", null),
            new PdfAppearanceNameInfo(new PdfSize(19, 19), "~icon+Cross+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+CrossHairs+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Help+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(17, 20), "~icon+Insert+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(13, 18), "~icon+Key+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(13, 20), "~icon+NewParagraph+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(18, 20), "~icon+Note+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Paragraph+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+RightArrow+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 17), "~icon+RightPointer+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 19), "~icon+Star+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(17, 20), "~icon+UpArrow+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(17, 17), "~icon+UpLeftArrow+255:209:0-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 20), "~icon+Graph+64:85:255-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(7, 17), "~icon+Paperclip+64:85:255-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(14, 20), "~icon+PushPin+64:85:255-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 16), "~icon+Tag+64:85:255-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(19, 20), "~icon+Ear+64:85:255-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(13, 18), "~icon+Mic+64:85:255-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(20, 15), "~icon+Speaker+64:85:255-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Approved-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Experimental-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "NotApproved-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "AsIs-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Expired-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "NotForPublicRelease-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Confidential-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Final-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Sold-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Departmental-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "ForComment-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "TopSecret-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "Draft-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(245.378, 64.53), "ForPublicRelease-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(163.5, 49.5), "SBApproved-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(218.622, 49.5), "SBNotApproved-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(113.143, 49.748), "SBDraft-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(97.798, 49.748), "SBFinal-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(175.875, 49.5), "SBCompleted-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(209.623, 49.5), "SBConfidential-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(290.036, 49.553), "SBForPublicRelease-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(346.036, 49.553), "SBNotForPublicRelease-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(211.872, 49.5), "SBForComment-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(91.035, 49.748), "SBVoid-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(304.036, 49.552), "SBPreliminaryResults-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(275, 49.553), "SBInformationOnly-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(99.694, 30.337), "SHWitness-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(99.694, 30.337), "SHInitialHere-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(99.694, 30.337), "SHSignHere-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(23.289, 20.452), "SHAccepted-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(22.684, 22.659), "SBRejected-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(127.47, 55.845), "#DRevised-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(255.638, 55.109), "#DReviewed-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(255.638, 55.109), "#DReceived-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(255.637, 53.826), "#DApproved-ENU-0", null, null),
            new PdfAppearanceNameInfo(new PdfSize(163.278, 57.097), "#DConfidential-ENU-0", null, null) };

        /// <summary>
        /// Holds a name's nominal size and its per-trigger template entries. The entries are class
        /// instances, so their lazily loaded template state is shared by every caller of the static
        /// table.
        /// </summary>
        struct PdfAppearanceNameInfo {
            public readonly PdfSize Size;
            readonly AppearanceTriggerInfo[] triggerInfos;
                
            public PdfAppearanceNameInfo(PdfSize size, string normalAppearanceName, string rolloverAppearanceName, string downAppearanceName) {
                this.Size = size;
                // Slots follow the order normal, rollover, down and are indexed by `(int)trigger`;
                // a rollover or down key that is null or identical to the normal key leaves its
                // slot null.
                this.triggerInfos = new[] {
                    new AppearanceTriggerInfo(normalAppearanceName),
                    (rolloverAppearanceName != null && rolloverAppearanceName != normalAppearanceName) ? new AppearanceTriggerInfo(rolloverAppearanceName) : null,
                    (downAppearanceName != null && downAppearanceName != normalAppearanceName) ? new AppearanceTriggerInfo(downAppearanceName) : null
                    };
            }

            /// <summary>
            /// Returns null for the default Unknown entry, whose triggerInfos array is null.
            /// </summary>
            public PdfForm GetAppearance(PdfDocument document, PdfColor? color, PdfAppearanceTrigger trigger, bool cacheAppearance) {
                AppearanceTriggerInfo triggerInfo = this.triggerInfos?[(int)trigger];
                return (triggerInfo != null) ? triggerInfo.GetAppearance(document, color, cacheAppearance) : null;
            }

            /// <summary>
            /// Lazily resolves one template key and produces per-document copies, recolored when
            /// requested.
            /// </summary>
            private sealed class AppearanceTriggerInfo {
                readonly string key;
                PdfForm templateAppearance;
                bool templateHasColor;
                ColorRgb templateColorRgb;

                public AppearanceTriggerInfo(string key) {
                    this.key = key;
                }

                public PdfForm GetAppearance(PdfDocument document, PdfColor? color, bool cacheAppearance) {
                    ColorRgb colorRgb = new ColorRgb();
                    // `GetTemplateAppearance` is called before `templateHasColor` is read so the
                    // lazy fields are populated; short-circuiting means a null color never loads
                    // the template here. Recoloring only happens when the template key carries a
                    // color and the requested color converts to device RGB.
                    bool hasColor = color != null && GetTemplateAppearance() != null && templateHasColor && ColorRgb.TryCreate((PdfColor)color, out colorRgb);
                    PdfForm appearance;
                    if(cacheAppearance)
                    {
                        var appearances = document.Names.Appearances;
                        // Uncolored requests share the template's own key, so they are cached
                        // under the same name the template uses in the resource document.
                        PdfString appearanceKey = hasColor ? CreateKey(key, colorRgb) : CreateKey(key);
                        // A cache hit returns the existing form; on a miss, the new form is stored
                        // under the key so later calls with the same color reuse it.
                        if(!appearances.TryGetValue(appearanceKey, out appearance))
                        {
                            appearances.Add(appearanceKey, appearance = CreateAppearance(document, hasColor, colorRgb));
                        }
                    }
                    else
                    {
                        appearance = CreateAppearance(document, hasColor, colorRgb);
                    }
                    return appearance;
                }

                /// <summary>
                /// Copies the template's indirect stream object into `document` and recolors the
                /// copy; the shared template itself is never edited.
                /// </summary>
                PdfForm CreateAppearance(PdfDocument document, bool hasColor, ColorRgb colorRgb) {
                    PdfForm template = GetTemplateAppearance();

                    PdfIndirectObject clone = template.Dictionary.ParentStream.IndirectParent.Clone(false);
                    // Gives the cloned object and its indirect descendants `document` as their
                    // parent, so the copy belongs to the target document rather than the resource
                    // document.
                    document.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(clone);

                    // Reuses the `PdfForm` already attached to the cloned stream dictionary, or
                    // creates one.
                    template = ((PdfStream)clone.Value).Dictionary.GetOrCreateAttachedObject<PdfForm>();

                    // Skipped when the requested color equals the template color, since nothing
                    // would change.
                    if(hasColor && colorRgb != templateColorRgb) {
                        PdfColor colorRef = colorRgb.ToColor();
                        PdfContent content = template.Content;
                        content.BeginEdit();
                        foreach(PdfContentElement element in content.Elements.All()) {
                            PdfVisualContentElement visElem = element as PdfVisualContentElement;
                            // Group elements are skipped; only leaf visual elements carry the fill
                            // and stroke colors that are replaced.
                            if(visElem == null || visElem.ElementType == PdfContentElementType.Group)
                                continue;

                            ColorRgb currentColor;
                            // Only colors that exactly match the template color are swapped; any
                            // other colors in the icon, such as outlines, keep their values.
                            if(ColorRgb.TryCreate(visElem.FillColor, out currentColor) && currentColor == templateColorRgb)
                                visElem.FillColor = colorRef;

                            if(ColorRgb.TryCreate(visElem.StrokeColor, out currentColor) && currentColor == templateColorRgb)
                                visElem.StrokeColor = colorRef;
                        }
                        content.EndEdit(false);
                    }

                    return template;
                }

                /// <summary>
                /// Double-checked lazy load: the lock on the shared resource document keeps
                /// concurrent callers from loading the same key twice.
                /// </summary>
                PdfForm GetTemplateAppearance() {
                    if(templateAppearance == null) {
                        lock(PdfResources.Document) {
                            if(templateAppearance == null) {
                                templateAppearance = PdfResources.Document.Names.Appearances[CreateKey(key)];
                                // For example, "~icon+Note+255:209:0-ENU-0" sets
                                // `templateHasColor` to true with RGB 255, 209, 0; "Draft-ENU-0"
                                // sets it to false.
                                templateHasColor = ColorRgb.TryParseFromKey(key, out templateColorRgb);
                            }
                        }
                    }
                    return templateAppearance;
                }

                /// <summary>
                /// Appearance names are stored as UTF-16BE literal strings, so the lookup key must
                /// be encoded the same way.
                /// </summary>
                static PdfString CreateKey(string key) {
                    return PdfString.Create(key, PdfEncoding.UTF16BE, PdfStringForm.Literal);
                }

                /// <summary>
                /// Rebuilds the key with the color segment between the last '+' and the next '-'
                /// replaced; for example, "~icon+Note+255:209:0-ENU-0" with RGB 0, 0, 255 becomes
                /// "~icon+Note+0:0:255-ENU-0".
                /// </summary>
                static PdfString CreateKey(string key, ColorRgb colorRgb) {
                    StringBuilder sb = StringBuilderCache.Acquire(16);
                        
                    int index = key.LastIndexOf('+') + 1;
                    sb.Append(key.Substring(0, index));
                    colorRgb.AppendToKey(sb);
                    // The `IndexOf` search starts after the last '+', so the first '-' following
                    // the color segment is found and the suffix ("-ENU-0") is kept.
                    sb.Append(key.Substring(key.IndexOf('-', index)));

                    return CreateKey(StringBuilderCache.ReleaseAndToString(sb));
                }
            }

            /// <summary>
            /// An 8-bit-per-channel RGB triple used both to compare element colors and to read and
            /// write the color segment of appearance keys.
            /// </summary>
            private readonly struct ColorRgb : IEquatable<ColorRgb> {
                public readonly byte R, G, B;

                ColorRgb(byte r, byte g, byte b) {
                    this.R = r;
                    this.G = g;
                    this.B = b;
                }

                /// <summary>
                /// Succeeds only for colors that `TryGetDeviceRgb` reports as device RGB; otherwise
                /// it outputs black (0, 0, 0) and returns false.
                /// </summary>
                public static bool TryCreate(PdfColor color, out ColorRgb colorRgb) {
                    byte r, g, b;
                    if(color.TryGetDeviceRgb(out r, out g, out b)) {
                        colorRgb = new ColorRgb(r, g, b);
                        return true;
                    }

                    colorRgb = new ColorRgb();
                    return false;
                }

                public PdfColor ToColor() {
                    // Scales each byte to the 0 to 1 range; for example, 209 becomes about 0.8196.
                    return PdfColor.FromRgb(((double)this.R) / 255, ((double)this.G) / 255, ((double)this.B) / 255);
                }

                /// <summary>
                /// Writes the channels as decimal numbers joined by ':', matching the format
                /// `TryParseFromKey` reads.
                /// </summary>
                public StringBuilder AppendToKey(StringBuilder sb) {
                    return sb.Append(this.R).Append(':').Append(this.G).Append(':').Append(this.B);
                }

                /// <summary>
                /// Parses "R:G:B" from the text after the last '+', ending at the next '-'. For
                /// "~icon+Graph+64:85:255-ENU-0", it reads 64, then 85, then 255. A key with no
                /// '+', a missing separator, or a part that is not a plain 0 to 255 number yields
                /// false with a zero color.
                /// </summary>
                public static bool TryParseFromKey(string key, out ColorRgb colorRgb) {
                    colorRgb = default(ColorRgb);

                    int index = key.LastIndexOf('+') + 1;
                    if(index > 0) {
                        int endIndex = key.IndexOf(':', index);
                        if(endIndex > 0) {
                            byte r;
                            // `NumberStyles.None` accepts digits only, so signs, spaces, or values
                            // above 255 make the parse fail.
                            if(Byte.TryParse(key.Substring(index, endIndex - index), NumberStyles.None, NumberFormatInfo.InvariantInfo, out r)) {
                                index = endIndex + 1;
                                endIndex = key.IndexOf(':', index);
                                if(endIndex > 0) {
                                    byte g;
                                    if(Byte.TryParse(key.Substring(index, endIndex - index), NumberStyles.None, NumberFormatInfo.InvariantInfo, out g)) {
                                        index = endIndex + 1;
                                        endIndex = key.IndexOf('-', index);

                                        byte b;
                                        if(endIndex > 0 && Byte.TryParse(key.Substring(index, endIndex - index), NumberStyles.None, NumberFormatInfo.InvariantInfo, out b)) {
                                            colorRgb = new ColorRgb(r, g, b);
                                            return true;
                                        }
                                    }
                                }
                            }

                        }
                    }

                    return false;
                }

                public override bool Equals(object obj) {
                    if(!(obj is ColorRgb))
                        return false;

                    return Equals((ColorRgb)obj);
                }

                public bool Equals(ColorRgb other) {
                    return this.R == other.R &&
                           this.G == other.G &&
                           this.B == other.B;
                }

                /// <summary>
                /// Packs the three bytes into distinct bit ranges; for example, (255, 209, 0) gives
                /// 255 + 209 × 256 = 53759.
                /// </summary>
                public override int GetHashCode() {
                    return this.R | (this.G << 8) | (this.B << 16);
                }

                public override string ToString() {
                    return this.R.ToString() + ":" + this.G + ":" + this.B;
                }

                public static bool operator ==(ColorRgb first, ColorRgb second) {
                    return first.Equals(second);
                }

                public static bool operator !=(ColorRgb first, ColorRgb second) {
                    return !(first == second);
                }

            }
        }
    }
}
