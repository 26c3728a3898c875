/*
 * Base for every font table: a static map from known tag to constructor lets callers build the
 * matching subclass for a raw tag, with NotSupportedTable for any other tag. Subclasses supply
 * reading, writing and subsetting. Each table tracks the fonts that hold it through one parent
 * field. That field is null until the first font adds the table, then holds that font, and
 * afterwards holds whatever the parent's Add or Remove returns, such as the shared collection.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen
{
    internal abstract class TrueTypeOpenFontTable : IComparable<uint>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ITrueTypeOpenFontTableParent parent;

        /// <summary>
        /// Keyed by the enum, so Create casts the raw tag; any tag without an entry here gets no
        /// dedicated subclass.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<KnownTableTag, Func<TrueTypeOpenFontTable>> factory =
            new Dictionary<KnownTableTag, Func<TrueTypeOpenFontTable>>
            {
                { KnownTableTag.cmap, cmapTable.Create },
                { KnownTableTag.head, headTable.Create },
                { KnownTableTag.hhea, hheaTable.Create },
                { KnownTableTag.hmtx, hmtxTable.Create },
                { KnownTableTag.maxp, maxpTable.Create },
                { KnownTableTag.name, nameTable.Create },
                { KnownTableTag.OS2, OS2Table.Create },
                { KnownTableTag.post, postTable.Create },
                { KnownTableTag.cvt, cvtTable.Create },
                { KnownTableTag.fpgm, fpgmTable.Create },
                { KnownTableTag.glyf, glyfTable.Create },
                { KnownTableTag.loca, locaTable.Create },
                { KnownTableTag.prep, prepTable.Create },
                { KnownTableTag.CFF, CFFTable.Create },
                { KnownTableTag.bhed, bhedTable.Create },
                { KnownTableTag.vhea, vheaTable.Create },
                { KnownTableTag.vmtx, vmtxTable.Create },
            };

        public abstract uint TableTag { get; }

        internal abstract void Read(TrueTypeOpenReader reader, uint length);

        internal abstract uint Write(TrueTypeOpenWriter writer, out uint? checkSum);

        internal abstract void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs);

        internal static TrueTypeOpenFontTable Create(uint tableTag)
        {
            Func<TrueTypeOpenFontTable> create;
            // A tag absent from the map, including values outside the enum, is wrapped in
            // NotSupportedTable with its raw value kept.
            if (!factory.TryGetValue((KnownTableTag)tableTag, out create))
            {
                return new NotSupportedTable(tableTag);
            }

            return create();
        }

        public virtual IEnumerable<uint> Dependencies => null;

        public virtual bool IsValid => true;

        protected virtual bool IsShareable => false;

        /// <summary>
        /// Null when unattached; when a collection is the parent, this is its first font.
        /// </summary>
        public TrueTypeOpenFont Font => this.parent?.Font;

        public IEnumerable<TrueTypeOpenFont> Fonts => this.parent != null
            ? this.parent.Fonts
            : Empty<TrueTypeOpenFont>.Array;

        internal virtual uint MaxReadLength => uint.MaxValue;

        /// <summary>
        /// Default subset target: a fresh, unread table of the same tag from the factory, or
        /// NotSupportedTable for an unmapped tag.
        /// </summary>
        internal virtual TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            return Create(this.TableTag);
        }

        internal void OnAddingToFont(TrueTypeOpenFont font)
        {
            // The first owner becomes the parent directly; later owners go through the parent's
            // Add, whose return value replaces it.
            if (this.parent != null)
            {
                this.parent = this.parent.Add(font);
            }
            else
            {
                this.parent = font;
            }
        }

        internal void OnRemovedFromFont(TrueTypeOpenFont font)
        {
            // Requires a prior OnAddingToFont; the parent's Remove may return a simpler parent,
            // such as the single remaining font.
            this.parent = this.parent.Remove(font);
        }

        protected new TrueTypeOpenFontTable MemberwiseClone()
        {
            var clone = (TrueTypeOpenFontTable)base.MemberwiseClone();
            // The shallow copy would otherwise claim the original's fonts, so the clone starts
            // unattached until a font adds it.
            clone.parent = null;
            return clone;
        }

        public sealed override string ToString() => string.Format(null, "'{0}'", TrueTypeOpenConvert.ToTagString(this.TableTag));

        /// <summary>
        /// Compares tag values directly instead of subtracting, since (int)(0xFFFFFFFF - 0) is -1
        /// and would sort the largest tag first.
        /// </summary>
        public int CompareTo(uint other)
        {
            if (this.TableTag < other)
            {
                return -1;
            }

            if (this.TableTag > other)
            {
                return 1;
            }

            return 0;
        }
    }
}
