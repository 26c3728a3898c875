/*
 * Keeps the cell formatting saved by a tracked cell-format change as a flyweight data object from
 * the document's format cache. The CellFormat getter returns a new wrapper around this revision on
 * each call. The explicit interface members expose formatData for lookups (TryResolve), for
 * replacement (Item) and for the document's cell-format cache (Factory). A document must be set,
 * through the public constructor or DocumentModel, before null is assigned, because the empty data
 * comes from that document's cache.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.Tracking
{
	public class TableCellFormatRevision : Revision, IFormatProvider<TableCellFormatData>, IResolver<TableCellFormatData>, IFlyweightProvider<TableCellFormatData>
	{
		private TableCellFormatData? formatData;

		private DocumentModel? document;

		internal DocumentModel? DocumentModel
		{
			set
			{
				document = value;
				// Empty data is filled in only when none exists yet, so data assigned before the
				// document is kept.
				if (formatData == null)
				{
					formatData = document!.FormatCache.EmptyTableCellFormatData;
				}
			}
		}

		public TableCellFormat? CellFormat
		{
			get
			{
				return new TableCellFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					formatData = document!.FormatCache.EmptyTableCellFormatData;
				}
				else
				{
					// A non-null format hands its data to this revision through SetOwner, which
					// writes formatData by reference.
					value.SetOwner(this, ref formatData);
				}
			}
		}

		bool IResolver<TableCellFormatData>.TryResolve<U>(Func<TableCellFormatData, U> resolverFunc, out U value)
		{
			return formatData.TryResolve(resolverFunc, out value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
		{
			get
			{
				return formatData;
			}
			set
			{
				// Null is turned into the cache's empty data, so formatData stays non-null after
				// any assignment through this member.
				formatData = value ?? document!.FormatCache.EmptyTableCellFormatData;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory => formatData.Document!.FormatCache.TableCellFormatDataCache;

		public TableCellFormatRevision(DocumentModel document)
			: base(RevisionType.FormatChange)
		{
			this.document = document;
			formatData = document.FormatCache.EmptyTableCellFormatData;
		}

		/// <summary>
		/// This constructor leaves both the document and formatData null until DocumentModel is
		/// set.
		/// </summary>
		internal TableCellFormatRevision()
			: base(RevisionType.FormatChange)
		{
		}

		internal TableCellFormatRevision Clone()
		{
			// The copy shares the document and the author and date, but it gets its own clone of
			// the format data.
			return new TableCellFormatRevision(document!)
			{
				Author = Author,
				Date = Date,
				formatData = formatData?.Clone()
			};
		}
	}
}
