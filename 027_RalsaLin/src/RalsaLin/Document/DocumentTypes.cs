using System;
using System.Collections.Generic;

namespace RalsaLin.Document
{
    /// <summary>
    /// How the footnotes or endnotes of a document (or a section) are numbered and placed; the
    /// notes that are kept hidden are held by their id.
    /// </summary>
    public sealed class NoteSettings
    {
        internal NoteSettings(object owner, NoteType noteType)
        {
            Owner = owner;
            NoteType = noteType;
            NumberStyle = DefaultNumberStyle;
        }

        internal object Owner { get; }

        public NoteType NoteType { get; }

        public NoteLocation Location { get; set; }

        public NoteNumbering Numbering { get; set; }

        public NumberStyle NumberStyle { get; set; }

        public int StartAt { get; set; } = 1;

        internal Dictionary<int, Tuple<Note, bool>> HiddenNotes { get; set; }

        private NumberStyle DefaultNumberStyle => NoteType == NoteType.Footnote ? NumberStyle.Decimal : NumberStyle.LowerRoman;

        /// <summary>Whether nothing was set: the default location, numbering, style and start.</summary>
        public bool AreDefault()
            => Location == default && Numbering == NoteNumbering.Default && NumberStyle == DefaultNumberStyle && StartAt == 1;

        internal NoteSettings Clone(object owner)
            => new NoteSettings(owner, NoteType) { Location = Location, Numbering = Numbering, NumberStyle = NumberStyle, StartAt = StartAt, HiddenNotes = HiddenNotes };
    }

    public enum NoteLocation
    {
        BottomOfPage,
        BelowText,
        EndOfSection,
        EndOfDocument,
        SectionEnd = EndOfSection,
        DocumentEnd = EndOfDocument,
    }

    public enum NoteNumbering
    {
        Default,
        Continuous,
        RestartEachSection,
        RestartEachPage,
    }

    internal interface IListItemTarget
    {
        DocumentModel Document { get; }
        Element Element { get; }
        ListFormat ListFormat { get; }
        Element CloneElement(out CharacterFormat characterFormat);
    }

    public enum TabPositioningBase
    {
        Margin,
        Indent,
    }

    /// <summary>
    /// Raised before an HTML document's resource (an image, a style sheet) is read: a handler may
    /// give its data, point it elsewhere or cancel it.
    /// </summary>
    public sealed class ResourceLoadingEventArgs : System.EventArgs, RalsaLin.Html.IResourceLoadingEventArgs
    {
        internal ResourceLoadingEventArgs(System.Uri uri, string resourceType)
        {
            Uri = uri;
            ResourceType = resourceType;
        }

        /// <summary>The kind of resource, as the reader names it (e.g. "Image").</summary>
        public string ResourceType { get; }

        /// <summary>Whether the resource is not to be read.</summary>
        public bool Cancel { get; set; }

        /// <summary>Where the resource is read from; a handler may change it.</summary>
        public System.Uri Uri { get; set; }

        /// <summary>The resource's data, when a handler gives it (then it is not read from <see cref="Uri"/>).</summary>
        public byte[] Data { get; set; }
    }

    [System.Flags] public enum PdfBookmarksCreateOptions
    {
        None = 0,
        UsingHeadings = 1,
        UsingBookmarks = 2,
    }

    /// <summary>Margins given as parts of a size (a picture's crop): 0.1 is a tenth of the width or height.</summary>
    internal readonly struct RelativePadding : IEquatable<RelativePadding>
    {
        public static readonly RelativePadding None = new RelativePadding(0, 0, 0, 0);

        public RelativePadding(double left, double top, double right, double bottom)
        {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }

        public double Left { get; }
        public double Top { get; }
        public double Right { get; }
        public double Bottom { get; }

        public bool Equals(RelativePadding other) => Left == other.Left && Top == other.Top && Right == other.Right && Bottom == other.Bottom;
        public override bool Equals(object obj) => obj is RelativePadding other && Equals(other);
        public override int GetHashCode() => (Left, Top, Right, Bottom).GetHashCode();
        public static bool operator ==(RelativePadding left, RelativePadding right) => left.Equals(right);
        public static bool operator !=(RelativePadding left, RelativePadding right) => !left.Equals(right);
    }
}
