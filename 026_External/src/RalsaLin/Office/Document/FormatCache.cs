/*
 * Keeps, for one document, a flyweight factory for each of eight format data kinds, together with
 * a frozen empty instance of each kind. The kinds are character, paragraph, list, table, table
 * row, table cell, list level and table override. The factories are built eagerly in the
 * constructor and exposed read-only, so every caller reaching this cache shares the same pool;
 * SpecialCharacter, for instance, takes its character factory from here. The empty instances are
 * created lazily on the first read of their property, through the generic InitializeEmptyFormat
 * helper. The same object is returned on each later read.
 */
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.StyleImplementation;

using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document
{
	internal sealed class FormatCache
	{
		private readonly DocumentModel document;
		#region Format caches
		/// <summary>
		/// Each readonly factory field is paired with a lazily filled empty-instance field; the
		/// eight pairs differ only in their format data type.
		/// </summary>
		private readonly FlyweightFactory<CharacterFormatData> characterFormatDataCache;
		private CharacterFormatData emptyCharacterFormatData;

		private readonly FlyweightFactory<ParagraphFormatData> paragraphFormatDataCache;
		private ParagraphFormatData emptyParagraphFormatData;

		private readonly FlyweightFactory<ListFormatData> listFormatDataCache;
		private ListFormatData emptyListFormatData;

		private readonly FlyweightFactory<TableFormatData> tableFormatDataCache;
		private TableFormatData emptyTableFormatData;

		private readonly FlyweightFactory<TableRowFormatData> tableRowFormatDataCache;
		private TableRowFormatData emptyTableRowFormatData;

		private readonly FlyweightFactory<TableCellFormatData> tableCellFormatDataCache;
		private TableCellFormatData emptyTableCellFormatData;

		private readonly FlyweightFactory<ListLevelFormatData> listLevelFormatDataCache;
		private ListLevelFormatData emptyListLevelFormatData;

		private readonly FlyweightFactory<TableOverrideFormatData> tableOverrideFormatDataCache;
		private TableOverrideFormatData emptyTableOverrideFormatData;
		#endregion

		/// <summary>
		/// All eight factories are created here, so the factory properties never return null, while
		/// every empty-instance field stays null until its first read.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal FormatCache(DocumentModel document)
		{
			this.document = document;
			characterFormatDataCache = new FlyweightFactory<CharacterFormatData>();
			paragraphFormatDataCache = new FlyweightFactory<ParagraphFormatData>();
			listFormatDataCache = new FlyweightFactory<ListFormatData>();
			tableFormatDataCache = new FlyweightFactory<TableFormatData>();
			tableRowFormatDataCache = new FlyweightFactory<TableRowFormatData>();
			tableCellFormatDataCache = new FlyweightFactory<TableCellFormatData>();
			listLevelFormatDataCache = new FlyweightFactory<ListLevelFormatData>();
			tableOverrideFormatDataCache = new FlyweightFactory<TableOverrideFormatData>();
		}

		/// <summary>
		/// Overwrites the field passed by reference with a new default-constructed T and calls
		/// Freeze on it before any getter returns it. The FormatData&lt;T&gt; constraint makes
		/// Freeze callable, and new() allows the parameterless construction.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeEmptyFormat<T>(ref T formatField)
			where T : FormatData<T>, new()
		{
			formatField = new T();
			formatField.Freeze();
		}

		#region Format flyweight and caching

		#region Character format cache
		/// <summary>
		/// Exposes the shared character pool; it always returns the same factory object created in
		/// the constructor.
		/// </summary>
		internal FlyweightFactory<CharacterFormatData> CharacterFormatDataCache
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return characterFormatDataCache; }
		}

		internal CharacterFormatData EmptyCharacterFormatData
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Null means the instance is not yet created: the first read builds and freezes
				// it, and later reads skip this branch and return the stored object.
				if (emptyCharacterFormatData == null)
					InitializeEmptyFormat(ref emptyCharacterFormatData);

				return emptyCharacterFormatData;
			}
		}
		#endregion

		#region Paragraph format cache
		internal FlyweightFactory<ParagraphFormatData> ParagraphFormatDataCache
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return paragraphFormatDataCache; }
		}

		/// <summary>
		/// Follows the same lazy pattern as the character format: one frozen default paragraph
		/// instance, created on first access.
		/// </summary>
		internal ParagraphFormatData EmptyParagraphFormatData
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (emptyParagraphFormatData == null)
					InitializeEmptyFormat(ref emptyParagraphFormatData);

				return emptyParagraphFormatData;
			}
		}
		#endregion

		#region List format cache
		internal FlyweightFactory<ListFormatData> ListFormatDataCache
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return listFormatDataCache; }
		}

		/// <summary>
		/// Built from new ListFormatData() and frozen on first read; every caller then receives
		/// that single object.
		/// </summary>
		internal ListFormatData EmptyListFormatData
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (emptyListFormatData == null)
					InitializeEmptyFormat(ref emptyListFormatData);

				return emptyListFormatData;
			}
		}
		#endregion

		#region Table format cache
		internal FlyweightFactory<TableFormatData> TableFormatDataCache
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return tableFormatDataCache; }
		}

		/// <summary>
		/// The table, row and cell defaults below are created independently, so reading one does
		/// not create the others.
		/// </summary>
		internal TableFormatData EmptyTableFormatData
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (emptyTableFormatData == null)
					InitializeEmptyFormat(ref emptyTableFormatData);

				return emptyTableFormatData;
			}
		}
		#endregion

		#region TableRow format cache
		internal FlyweightFactory<TableRowFormatData> TableRowFormatDataCache
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return tableRowFormatDataCache; }
		}

		internal TableRowFormatData EmptyTableRowFormatData
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (emptyTableRowFormatData == null)
					InitializeEmptyFormat(ref emptyTableRowFormatData);

				return emptyTableRowFormatData;
			}
		}
		#endregion

		#region TableCell format cache
		internal FlyweightFactory<TableCellFormatData> TableCellFormatDataCache
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return tableCellFormatDataCache; }
		}

		internal TableCellFormatData EmptyTableCellFormatData
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (emptyTableCellFormatData == null)
					InitializeEmptyFormat(ref emptyTableCellFormatData);

				return emptyTableCellFormatData;
			}
		}
		#endregion

		#region ListLevel format cache
		internal FlyweightFactory<ListLevelFormatData> ListLevelFormatDataCache
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return listLevelFormatDataCache; }
		}

		internal ListLevelFormatData EmptyListLevelFormatData
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (emptyListLevelFormatData == null)
					InitializeEmptyFormat(ref emptyListLevelFormatData);

				return emptyListLevelFormatData;
			}
		}
		#endregion

		#region TableOverride format cache
		internal FlyweightFactory<TableOverrideFormatData> TableOverrideFormatDataCache
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return tableOverrideFormatDataCache; }
		}

		/// <summary>
		/// Same lazy, freeze-once pattern as the other seven kinds.
		/// </summary>
		internal TableOverrideFormatData EmptyTableOverrideFormatData
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (emptyTableOverrideFormatData == null)
					InitializeEmptyFormat(ref emptyTableOverrideFormatData);

				return emptyTableOverrideFormatData;
			}
		}
		#endregion

		#endregion

	}
}
