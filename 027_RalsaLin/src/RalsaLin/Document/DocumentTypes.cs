// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.Document
{
    public sealed class NoteSettings
    {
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

    public sealed class ResourceLoadingEventArgs : System.EventArgs
    {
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
