/*
 * Stores the character formatting of a format-change revision as shared flyweight data from a
 * document's format cache. The data starts as the document's empty character format. Assigning
 * CharacterFormat either resets it to that empty format (null) or lets the format object install
 * its data through SetOwner, which receives a reference to the field. Lookups through TryResolve
 * pass straight to the held data. The null-reset paths read the document field, so a revision
 * built with the parameterless constructor needs DocumentModel set before them.
 */
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Document.Tracking
{
	public class CharacterFormatRevision : Revision, IFormatProvider<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
	{
		private CharacterFormatData characterFormatData;
		private DocumentModel document;

		internal CharacterFormatRevision() : base(RevisionType.FormatChange)
		{
		}

		public CharacterFormatRevision(DocumentModel document) : base(RevisionType.FormatChange)
		{
			this.DocumentModel = document;
		}

		internal DocumentModel DocumentModel
		{
			set
			{
				this.document = value;
				// The first assignment takes the document's shared empty format. Later assignments
				// rebind a copy of the existing data to the new document.
				if (this.characterFormatData == null)
				{
					this.characterFormatData = this.document.FormatCache.EmptyCharacterFormatData;
				}
				else
				{
					this.characterFormatData = this.characterFormatData.Clone();
					// Pointing the copy at the new document keeps the flyweight Factory, which is
					// read from the data's own document, in step with this revision.
					this.characterFormatData.Document = value;
				}
			}
		}

		public CharacterFormat CharacterFormat
		{
			// Each read returns a new wrapper that reads and writes through this revision as its
			// provider.
			get { return new CharacterFormat(this); }
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					this.characterFormatData = this.document.FormatCache.EmptyCharacterFormatData;
				}
				else
				{
					value.SetOwner(this, ref this.characterFormatData);
				}
			}
		}

		internal CharacterFormatRevision Clone()
		{
			// The constructor binds the copy to the same document. Its empty data is then replaced
			// with a copy of this revision's data.
			CharacterFormatRevision formatRevision = new CharacterFormatRevision(this.document);
			formatRevision.Author = Author;
			formatRevision.Date = Date;
			formatRevision.characterFormatData = this.characterFormatData?.Clone();
			return formatRevision;
		}

		bool IResolver<CharacterFormatData>.TryResolve<T>(System.Func<CharacterFormatData, T> resolverFunc, out T value)
		{
			return this.characterFormatData.TryResolve(resolverFunc, out value);
		}

		#region IFlyweightProvider Interface Implementation

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			get { return this.characterFormatData; }
			set { this.characterFormatData = value ?? this.document.FormatCache.EmptyCharacterFormatData; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
		{
			// The cache comes from the data's Document rather than the document field.
			get { return this.characterFormatData.Document.FormatCache.CharacterFormatDataCache; }
		}

		#endregion
	}
}
