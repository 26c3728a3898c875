/*
 * Holds the character formatting recorded by a format-change revision and serves it through the
 * flyweight provider interfaces that CharacterFormat works with. The data is usually a
 * document-cached value, and the setters store the document's empty character format instead of
 * null. Reads resolve straight from the held data. Clone copies author, date and a copy of the
 * data into a revision that gets a new Id.
 */
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Document.Tracking
{
public class CharacterFormatRevision : Revision, IFormatProvider<CharacterFormatData>
{
	private CharacterFormatData characterFormatData;
	private DocumentModel document;

	internal DocumentModel DocumentModel
	{
		// Setting the document fills in the empty shared format when none is set; otherwise it
		// moves a copy of the existing data to the new document.
		set
		{
			document = value;
			if (characterFormatData == null)
				characterFormatData = this.document.FormatCache.EmptyCharacterFormatData;
			else
			{
				characterFormatData = characterFormatData.Clone();
				characterFormatData.Document = value;
			}
		}
	}

	public CharacterFormatRevision(DocumentModel document) : base(RevisionType.FormatChange)
	{
		this.DocumentModel = document;
	}

	/// <summary>
	/// Leaves document and data unset, so the DocumentModel setter must run before CharacterFormat,
	/// Item or TryResolve is used, since each of them dereferences that state.
	/// </summary>
	internal CharacterFormatRevision() : base(RevisionType.FormatChange)
	{
	}

	public CharacterFormat CharacterFormat
	{
		// Each read wraps this revision in a new CharacterFormat that is backed by this revision's
		// data.
		get { return new CharacterFormat(this); }
		[param: AllowNull]
		set
		{
			if (value == null)
				this.characterFormatData = document.FormatCache.EmptyCharacterFormatData;
			else
				value.SetOwner(this, ref characterFormatData);
		}
	}

	internal CharacterFormatRevision Clone()
	{
		return new CharacterFormatRevision(document) { Author = this.Author, Date = this.Date, characterFormatData = characterFormatData?.Clone() };
	}

	bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
	{
		return characterFormatData.TryResolve(resolverFunc, out value);
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item { get => characterFormatData; set { characterFormatData = value ?? document.FormatCache.EmptyCharacterFormatData; } }

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory => characterFormatData.Document.FormatCache.CharacterFormatDataCache;
}
}
