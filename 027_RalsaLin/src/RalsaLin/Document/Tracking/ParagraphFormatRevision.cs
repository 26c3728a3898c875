/*
 * Holds the paragraph and list formatting recorded by a format-change revision and acts as the
 * flyweight provider for both kinds of data. Paragraph data falls back to the document's empty
 * value instead of null. List data may be null, and it then reads as the empty list format. List
 * values and the list level resolve first from the revision's own list data and then through the
 * paragraph data's style. Clone copies author, date and both data objects into a revision that
 * gets a new Id.
 */
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Document.Tracking
{
public class ParagraphFormatRevision : Revision, IFormatProvider<ParagraphFormatData>, IListFormatProvider, IFormatProvider<ListFormatData>
{
	private ParagraphFormatData paragraphFormatData;
	internal ListFormatData listFormatData;
	private DocumentModel document;

	internal DocumentModel DocumentModel
	{
		set
		{
			document = value;
			// Paragraph data that is already set is kept as it is rather than copied to the new
			// document; only a missing value is filled with the empty one.
			if (this.paragraphFormatData == null)
				this.paragraphFormatData = this.document.FormatCache.EmptyParagraphFormatData;
		}
	}

	public ParagraphFormatRevision(DocumentModel document) : base(RevisionType.FormatChange)
	{
		this.DocumentModel = document;
	}

	internal ParagraphFormatRevision() : base(RevisionType.FormatChange)
	{
	}

	public ParagraphFormat ParagraphFormat
	{
		get { return new ParagraphFormat(this); }
		[param: AllowNull]
		set
		{
			if (value == null)
				paragraphFormatData = document.FormatCache.EmptyParagraphFormatData;
			else
				value.SetOwner(this, ref paragraphFormatData);
		}
	}

	public ListFormat ListFormat
	{
		get { return new ListFormat(this); }
		[param: AllowNull]
		set
		{
			// Clearing with null drops the revision's own list data, so list values and the list
			// level fall back to the paragraph style.
			if (value == null)
				listFormatData = null;
			else
				value.SetOwner(this);
		}
	}

	bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
	{
		return paragraphFormatData.TryResolve(resolverFunc, out value);
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item { get => paragraphFormatData; set { paragraphFormatData = value ?? document.FormatCache.EmptyParagraphFormatData; } }

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory => paragraphFormatData.Document.FormatCache.ParagraphFormatDataCache;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	int IListFormatProvider.ListLevelNumber
	{
		get
		{
			// The list level is read from the revision's own list format, then the paragraph style; otherwise it is 0.
			if (listFormatData?.Ilvl is int level)
				return level;
			if (paragraphFormatData != null && paragraphFormatData.Style != null)
				return ((IListFormatProvider)paragraphFormatData.Style).ListLevelNumber;
			return 0;
		}
		set
	{
		// The level changes through the flyweight helper with this revision as provider; when no
		// list data is held, Item presents the document's empty list format.
		FlyweightUtilities.ExecuteModify<ListFormatData>(this, data =>
		{
			data.Ilvl = value;
		});
	}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	ListFormatData IFlyweightProvider<ListFormatData>.Item { get => listFormatData ?? document.FormatCache.EmptyListFormatData; set => listFormatData = value; }

	/// <summary>
	/// List data uses the cache of this revision's document, whereas paragraph data uses the cache
	/// of the document that its data belongs to.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	FlyweightFactory<ListFormatData> IFlyweightProvider<ListFormatData>.Factory => document.FormatCache.ListFormatDataCache;


	bool IResolver<ListFormatData>.TryResolve<U>(Func<ListFormatData, U> resolverFunc, out U value)
	{
		// List values resolve from the revision's own list format, then through the paragraph style;
		// without either the lookup fails and gives the default value.
		if (listFormatData != null && listFormatData.TryResolve(resolverFunc, out value))
			return true;
		if (paragraphFormatData?.Style != null)
			return ((IResolver<ListFormatData>)this.paragraphFormatData.Style).TryResolve(resolverFunc, out value);

		value = default;
		return false;
	}

	internal ParagraphFormatRevision Clone()
	{
		return new ParagraphFormatRevision(document) { Author = this.Author, Date = this.Date, paragraphFormatData = paragraphFormatData?.Clone(), listFormatData = listFormatData?.Clone() };
	}
}
}
