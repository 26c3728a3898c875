using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Document.Tracking
{
    /// <summary>
    /// Represents section properties revision.
    /// </summary>
    public class SectionPropertiesRevision : Revision
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PageSetup pageSetup;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private NoteSettings footnoteSettings;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private NoteSettings endnoteSettings;

        /// <summary>
        /// Initializes a new instance of the <see cref="SectionPropertiesRevision"/> class.
        /// </summary>
        public SectionPropertiesRevision(DocumentModel document) : base(RevisionType.FormatChange)
        {
        }

        /// <summary>
        /// Gets the <see cref="PageSetup"/> of the section.
        /// </summary>
        public PageSetup PageSetup
        {
            get
            {
                if (pageSetup == null)
                    pageSetup = new PageSetup();
                return pageSetup;
            }
            [param: AllowNull]
            set
            {
                // A PageSetup already attached to a section is refused so two sections never share
                // one object.
                if (value != null && value.Parent != null)
                    throw new System.InvalidOperationException(
                        "PageSetup is already used on some Section. One PageSetup cannot be used by two Sections. For such scenario use PageSetup.Clone() method.");
                pageSetup = value;
                // The stored PageSetup is kept detached, since it holds the old values and does
                // not belong to a section.
                if (pageSetup != null)
                    pageSetup.Parent = null;
            }
        }

        /// <summary>
        /// Gets the <see cref="NoteSettings"/> of the section.
        /// </summary>
        public NoteSettings FootnoteSettings
        {
            get
            {
                // Created on first read so a revision without saved note settings still returns a
                // usable object.
                if (footnoteSettings == null)
                    footnoteSettings = new NoteSettings(null, NoteType.Footnote);
                return footnoteSettings;
            }
        }

        /// <summary>
        /// Gets the <see cref="NoteSettings"/> of the section.
        /// </summary>
        public NoteSettings EndnoteSettings
        {
            get
            {
                if (endnoteSettings == null)
                    endnoteSettings = new NoteSettings(null, NoteType.Endnote);
                return endnoteSettings;
            }
        }
    }
}
