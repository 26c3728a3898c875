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
}
