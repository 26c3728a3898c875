/*
 * Holds the page setup and footnote and endnote settings saved by a tracked section-properties
 * change, which RevisionResolver copies back onto the section on reject. Each getter creates a
 * default object on first read, so none of the three ever returns null.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Document.Tracking
{
	public class SectionPropertiesRevision : Revision
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PageSetup? pageSetup;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private NoteSettings? footnoteSettings;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private NoteSettings? endnoteSettings;

		public PageSetup? PageSetup
		{
			get
			{
				if (pageSetup == null)
				{
					pageSetup = new PageSetup();
				}
				return pageSetup;
			}
			[param: AllowNull]
			set
			{
				// A PageSetup that already has a parent is refused with InvalidOperationException,
				// so a clone must be passed instead. Null is accepted, and the next read then
				// creates a fresh default.
				if (value != null && value.Parent != null)
				{
					throw new InvalidOperationException("PageSetup is already used on some Section. One PageSetup cannot be used by two Sections. For such scenario use PageSetup.Clone() method.");
				}
				pageSetup = value;
				if (pageSetup != null)
				{
					pageSetup.Parent = null;
				}
			}
		}

		public NoteSettings FootnoteSettings
		{
			get
			{
				if (footnoteSettings == null)
				{
					footnoteSettings = new NoteSettings(null, NoteType.Footnote);
				}
				return footnoteSettings;
			}
		}

		public NoteSettings EndnoteSettings
		{
			get
			{
				if (endnoteSettings == null)
				{
					endnoteSettings = new NoteSettings(null, NoteType.Endnote);
				}
				return endnoteSettings;
			}
		}

		public SectionPropertiesRevision(DocumentModel document)
			: base(RevisionType.FormatChange)
		{
		}
	}
}
