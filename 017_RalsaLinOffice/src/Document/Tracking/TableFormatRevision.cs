/*
 * Keeps the table formatting saved by a tracked table-format change as a flyweight data object
 * from the document's format cache. TableFormat returns a new wrapper around this revision on each
 * read. The setter either passes ownership through SetOwner or falls back to the cache's empty
 * data. The explicit interface members expose the data for lookups, for replacement and for the
 * table-format cache.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.Tracking
{
	public class TableFormatRevision : Revision, IFormatProvider<TableFormatData>, IResolver<TableFormatData>, IFlyweightProvider<TableFormatData>
	{
		private TableFormatData? formatData;

		private DocumentModel? document;

		internal DocumentModel? DocumentModel
		{
			set
			{
				document = value;
				// Empty data is installed only when none is present, so data assigned earlier
				// survives a later change of document.
				if (formatData == null)
				{
					formatData = document!.FormatCache.EmptyTableFormatData;
				}
			}
		}

		public TableFormat? TableFormat
		{
			get
			{
				return new TableFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					formatData = document!.FormatCache.EmptyTableFormatData;
				}
				else
				{
					value.SetOwner(this, ref formatData);
				}
			}
		}

		bool IResolver<TableFormatData>.TryResolve<U>(Func<TableFormatData, U> resolverFunc, out U value)
		{
			return formatData.TryResolve(resolverFunc, out value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		TableFormatData IFlyweightProvider<TableFormatData>.Item
		{
			get
			{
				return formatData;
			}
			set
			{
				// Null becomes the cache's empty data, so formatData is never null after any
				// assignment here.
				formatData = value ?? document!.FormatCache.EmptyTableFormatData;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory => formatData.Document!.FormatCache.TableFormatDataCache;

		public TableFormatRevision(DocumentModel document)
			: base(RevisionType.FormatChange)
		{
			// Going through the DocumentModel setter stores the document and, since formatData is
			// still null, installs the empty data.
			DocumentModel = document;
		}

		internal TableFormatRevision()
			: base(RevisionType.FormatChange)
		{
		}

		internal TableFormatRevision Clone()
		{
			// The clone has its own copy of the format data, while the document, author and date
			// carry over.
			return new TableFormatRevision(document!)
			{
				Author = Author,
				Date = Date,
				formatData = formatData?.Clone()
			};
		}
	}
}
