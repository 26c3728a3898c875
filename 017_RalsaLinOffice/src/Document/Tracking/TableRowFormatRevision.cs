/*
 * Keeps the row formatting saved by a tracked row-format change as a flyweight data object taken
 * from the document's format cache. RevisionResolver reads RowFormat from it to roll a row back.
 * Each read of RowFormat wraps this revision in a new TableRowFormat. Assigning null resets the
 * data to the cache's empty data, which needs a document to be set first. The explicit interface
 * members expose the data for lookups, replacement and the row-format cache.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.Tracking
{
	public class TableRowFormatRevision : Revision, IFormatProvider<TableRowFormatData>, IResolver<TableRowFormatData>, IFlyweightProvider<TableRowFormatData>
	{
		private TableRowFormatData? formatData;

		private DocumentModel? document;

		internal DocumentModel? DocumentModel
		{
			set
			{
				document = value;
				// Empty data is filled in only when formatData is still null, so data assigned
				// earlier is not overwritten.
				if (formatData == null)
				{
					formatData = document!.FormatCache.EmptyTableRowFormatData;
				}
			}
		}

		public TableRowFormat? RowFormat
		{
			get
			{
				return new TableRowFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					formatData = document!.FormatCache.EmptyTableRowFormatData;
				}
				else
				{
					// SetOwner receives formatData by reference, so the format can store its data
					// into this revision.
					value.SetOwner(this, ref formatData);
				}
			}
		}

		bool IResolver<TableRowFormatData>.TryResolve<U>(Func<TableRowFormatData, U> resolverFunc, out U value)
		{
			return formatData.TryResolve(resolverFunc, out value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
		{
			get
			{
				return formatData;
			}
			set
			{
				// Null falls back to the cache's empty data, which keeps formatData non-null after
				// any assignment here.
				formatData = value ?? document!.FormatCache.EmptyTableRowFormatData;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory => formatData.Document!.FormatCache.TableRowFormatDataCache;

		public TableRowFormatRevision(DocumentModel document)
			: base(RevisionType.FormatChange)
		{
			this.document = document;
			formatData = document.FormatCache.EmptyTableRowFormatData;
		}

		/// <summary>
		/// Both the document and formatData stay null until DocumentModel is assigned.
		/// </summary>
		internal TableRowFormatRevision()
			: base(RevisionType.FormatChange)
		{
		}

		internal TableRowFormatRevision Clone()
		{
			// The copy keeps the same document, author and date, and it gets its own clone of the
			// format data.
			return new TableRowFormatRevision(document!)
			{
				Author = Author,
				Date = Date,
				formatData = formatData?.Clone()
			};
		}
	}
}
