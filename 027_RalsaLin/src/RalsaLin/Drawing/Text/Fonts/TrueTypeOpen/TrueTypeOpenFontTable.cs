/*
 * Base for every font table object: it creates table instances from a numeric tag and tracks which
 * font or fonts a table belongs to. Create looks the tag up in a static factory map and falls back
 * to NotSupportedTable for any tag without an entry. Subclasses supply reading, writing and
 * subsetting, and may override the virtual defaults for dependencies, validity, shareability and
 * read length. Ownership is held in one parent field that starts as a single font and is replaced
 * by whatever object the current parent's Add or Remove returns. OnAddingToFont must come before
 * OnRemovedFromFont, and MemberwiseClone detaches the copy from every owner.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen
{
    /// <summary>
    /// Implements IComparable&lt;uint&gt; against a raw tag value rather than another table, so a
    /// table can be compared directly to the tag being searched for.
    /// </summary>
    internal abstract class TrueTypeOpenFontTable : IComparable<uint>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ITrueTypeOpenFontTableParent parent;

        /// <summary>
        /// Four-byte table tag held as a uint; Create, ToString and CompareTo all work from this
        /// value.
        /// </summary>
        public abstract uint TableTag { get; }
        /// <summary>
        /// Fills the table from the reader; length is the byte count the caller hands over for this
        /// table.
        /// </summary>
        internal abstract void Read(TrueTypeOpenReader reader, uint length);
        /// <summary>
        /// Writes the table and returns a uint; the checksum is nullable, so an implementation may
        /// give null instead of a value.
        /// </summary>
        internal abstract uint Write(TrueTypeOpenWriter writer, out uint? checkSum);
        /// <summary>
        /// Subset receives another table and a glyph collection; CreateSubset's default gives a
        /// fresh instance for the same tag that a caller can pass here.
        /// </summary>
        internal abstract void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<KnownTableTag, Func<TrueTypeOpenFontTable>> factory = new Dictionary<KnownTableTag, Func<TrueTypeOpenFontTable>>
                                                                                                  {
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              cmap,
                                                                                                          cmapTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              head,
                                                                                                          headTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              hhea,
                                                                                                          hheaTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              hmtx,
                                                                                                          hmtxTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              maxp,
                                                                                                          maxpTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag
                                                                                                              .
                                                                                                              name,
                                                                                                          nameTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              OS2,
                                                                                                          OS2Table.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag
                                                                                                              .
                                                                                                              post,
                                                                                                          postTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              cvt,
                                                                                                          cvtTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              fpgm,
                                                                                                          fpgmTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              glyf,
                                                                                                          glyfTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              loca,
                                                                                                          locaTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag.
                                                                                                              prep,
                                                                                                          prepTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag
                                                                                                              .
                                                                                                              CFF,
                                                                                                          CFFTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag
                                                                                                              .
                                                                                                              bhed,
                                                                                                          bhedTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag
                                                                                                              .
                                                                                                              vhea,
                                                                                                          vheaTable.
                                                                                                              Create
                                                                                                      },
                                                                                                      {
                                                                                                          KnownTableTag
                                                                                                              .
                                                                                                              vmtx,
                                                                                                          vmtxTable.
                                                                                                              Create
                                                                                                      }
                                                                                                  };

        /// <summary>
        /// Builds a table object for a tag, never returning null: a registered tag runs its factory
        /// method, and any other value becomes a NotSupportedTable carrying the raw tag.
        /// </summary>
        internal static TrueTypeOpenFontTable Create(uint tableTag)
        {
            Func<TrueTypeOpenFontTable> func;

            // The uint is cast straight to the enum, so any value, including one that names no
            // enum member, is accepted here; only the dictionary lookup decides if it is
            // supported.
            if (!factory.TryGetValue((KnownTableTag)tableTag, out func))
            {
                // Unknown tags are kept as NotSupportedTable instead of failing, so the caller
                // still gets an object that reports the original tag.
                return new NotSupportedTable(tableTag);
            }

            return func.Invoke();
        }

        /// <summary>
        /// Defaults to null, not an empty sequence, so callers have to treat null as meaning no
        /// dependencies.
        /// </summary>
        public virtual IEnumerable<uint> Dependencies
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Always true unless a subclass overrides it.
        /// </summary>
        public virtual bool IsValid
        {
            get
            {
                return true;
            }
        }
        /// <summary>
        /// False by default; CFFTable is one of the overrides that returns true.
        /// </summary>
        protected virtual bool IsShareable
        {
            get
            {
                return false;
            }
        }
        /// <summary>
        /// Null while the table has no parent; once attached, it returns whatever the parent
        /// reports, which for the parent collection is its first font.
        /// </summary>
        public TrueTypeOpenFont Font
        {
            get
            {
                return parent?.Font;
            }
        }
        /// <summary>
        /// Returns an empty array rather than null when unattached, so callers can enumerate
        /// without a null check.
        /// </summary>
        public IEnumerable<TrueTypeOpenFont> Fonts
        {
            get
            {
                if (parent != null)
                {
                    return parent.Fonts;
                }
                return Empty<TrueTypeOpenFont>.Array;
            }
        }
        /// <summary>
        /// No cap by default; a subclass can return a smaller limit.
        /// </summary>
        internal virtual uint MaxReadLength
        {
            get
            {
                return uint.MaxValue;
            }
        }

        /// <summary>
        /// Default creates a new table for the same tag through the factory instead of copying this
        /// one, and ignores the glyph set; overrides may use it.
        /// </summary>
        internal virtual TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            return Create(TableTag);
        }

        /// <summary>
        /// Called when this table is being added to a font, and updates the single parent field
        /// that covers both the one-font and the many-font case.
        /// </summary>
        internal void OnAddingToFont(TrueTypeOpenFont font)
        {
            if (parent != null)
            {
                // Already owned: the current parent's Add decides the new parent; with the parent
                // collection, that is the same list with the font appended.
                parent = parent.Add(font);
            }
            else
            {
                // First owner: the font itself becomes the parent, with no collection allocated.
                parent = font;
            }
        }
        /// <summary>
        /// Must follow an earlier OnAddingToFont, since parent is used here with no null check; the
        /// parent's Remove result replaces it.
        /// </summary>
        internal void OnRemovedFromFont(TrueTypeOpenFont font)
        {
            // With the parent collection, removing down to one font returns that font, so the
            // field returns to the single-font form.
            parent = parent.Remove(font);
        }

        /// <summary>
        /// Shallow copy of the table, so reference fields stay shared with the original; only the
        /// owner link is cleared.
        /// </summary>
        protected TrueTypeOpenFontTable MemberwiseClone()
        {
            var clone = (TrueTypeOpenFontTable)base.MemberwiseClone();
            // The clone starts unattached, so adding it to a font begins a fresh owner chain
            // instead of joining the original's fonts.
            clone.parent = null;
            return clone;
        }
        /// <summary>
        /// Sealed so every table prints the same way: its tag text in single quotes, for example in
        /// debugger views.
        /// </summary>
        public sealed override string ToString()
        {
            // A null IFormatProvider makes string.Format use the current culture; the only
            // argument is already a string, so the output does not depend on it.
            return string.Format((IFormatProvider)null, "'{0}'", TrueTypeOpenConvert.ToTagString(TableTag));
        }
        /// <summary>
        /// Compares the numeric tag to a raw tag; for TableTag 5 and other 9 it gives -1, for 9 and
        /// 5 it gives 1, and for equal values 0.
        /// </summary>
        public int CompareTo(uint other)
        {
            // Explicit comparisons are used because subtracting two uints and casting the result
            // to int would give the wrong sign for large tag values.
            if (TableTag < other)
            {
                return -1;
            }
            if (TableTag > other)
            {
                return 1;
            }
            return 0;
        }
    }
}
