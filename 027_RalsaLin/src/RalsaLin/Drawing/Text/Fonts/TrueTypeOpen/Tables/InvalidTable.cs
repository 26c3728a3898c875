/*
 * Represents a table tag that has no usable data. It reports the tag given to it and always
 * reports IsValid as false. Read, Write and Subset all throw NotSupportedException, so callers
 * must check IsValid before using one of these.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using System;
    using System.Collections.Generic;

    using TrueTypeOpen.IO;

    /// <summary>
    /// Provides functionality to cover requested but not existing table.
    /// </summary>
    internal sealed class InvalidTable : TrueTypeOpenFontTable
    {
        #region Constructors
        /// <summary>
        /// Initializes an instance of InvalidTable class.
        /// </summary>
        /// <param name="tableTag"></param>
        internal InvalidTable(uint tableTag)
        { this.TableTag = tableTag; }
        #endregion

        /// <summary>
        /// Set once by the constructor; the getter-only auto-property cannot change afterwards.
        /// </summary>
        public override uint TableTag { get; }

        public override bool IsValid
        {
            get { return false; }
        }

        protected override bool IsShareable
        {
            get { return true; }
        }

        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            throw new NotSupportedException();
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            throw new NotSupportedException();
        }

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
        {
            throw new NotSupportedException();
        }
    }
}
