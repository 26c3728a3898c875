/*
 * Computes, for a whole document, the label numbers of every numbered paragraph and every ListNum
 * field, and indexes the resulting ListItem objects by their paragraph or field element. The
 * constructor walks the paragraphs in the order GetChildElements returns them. It routes each item
 * to one of three Sequence counters chosen by GetLayer, so numbering in one layer does not advance
 * numbering in another. Sequence keeps per-style counters for nine levels and handles start
 * values, start overrides and restarts. Disposing an enumeration detaches this collection from the
 * document's listItems field.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;

using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document
{
	/// <summary>
	/// Represents the collection of list items inside a document.
	/// </summary>
	internal sealed class ListItemCollection : IEnumerable<ListItem>
	{
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly DocumentModel document;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly IDictionary<Element, ListItem> listItems = new Dictionary<Element, ListItem>();


		internal ListItemCollection( DocumentModel document )
		{
			this.document = document;

			var sequence = new Sequence();
			var bodySequence = new Sequence();
			var tableCellSequence = new Sequence();
			// Created only when a ListNum field first needs a named or default numbering
			// definition.
			ListNumFieldContext listNumFieldContext = null;
			// Format of the latest numbered paragraph or prefix ListNum field, carried across
			// paragraphs; later ListNum fields fall back to its level and definition.
			ListFormat lastListFormat = null;
			foreach ( Paragraph paragraph in document.GetChildElements( true, ElementType.Paragraph ) )
			{
				var listFormat = paragraph.ListFormat;
				if ( listFormat.IsList )
				{
					lastListFormat = listFormat;
					int[] numbers = null;
					switch ( GetLayer( paragraph.Parent ) )
					{
						case ElementType.Section:
							numbers = sequence.GetNumbers( listFormat );
							break;
						case ElementType.HeaderFooter:
							numbers = bodySequence.GetNumbers( listFormat );
							break;
						case ElementType.TextBox:
							numbers = tableCellSequence.GetNumbers( listFormat );
							break;
					}
					listItems.Add( paragraph, new ListItem( paragraph, numbers ) );
				}

				// rank is the level of the previous ListNum field in this paragraph (null before
				// the first one). gettingPrefix stays true while only ListNum fields and
				// whitespace runs have been seen at the paragraph's start.
				int? rank = null;
				bool gettingPrefix = true;
				ListFormat listNumberFormat = null;
				foreach ( var element in paragraph.GetChildElements( true ) )
				{
					var field = element as Field;
					if ( field != null && field.FieldType == FieldType.ListNum )
					{
						ListStyleInstance listNumberDefInstance = null;
						int? listNumberLevel = null;
						int? listNumberStart = null;
						foreach ( var switchValue in Fields.FieldSwitch.Parse( field.GetInstructionText() ) )
						{
							switch ( switchValue.FieldSwitchCharacter )
							{
								// The l switch gives a one-based level turned into an index
								// clamped to 0..8, so 3 gives 2 and 0 gives 0; unparsable
								// arguments are ignored.
								case "l":
									int listNumberLevelCandidate;
									if ( Int32.TryParse( switchValue.FieldArgument, NumberStyles.Integer, NumberFormatInfo.InvariantInfo, out listNumberLevelCandidate ) )
									{
										listNumberLevel = Math.Min( 8, Math.Max( 0, listNumberLevelCandidate - 1 ) );
									}
									break;
								case "s":
									int listNumberStartCandidate;
									if ( Int32.TryParse( switchValue.FieldArgument, NumberStyles.Integer, NumberFormatInfo.InvariantInfo, out listNumberStartCandidate ) )
									{
										listNumberStart = listNumberStartCandidate;
									}
									break;
								// An entry with no switch character passes its argument to
								// GetNumberingDefinition as the definition name.
								case "":
									if ( listNumFieldContext == null )
									{
										listNumFieldContext = new ListNumFieldContext( document );
									}
									listNumberDefInstance = listNumFieldContext.GetNumberingDefinition( switchValue.FieldArgument );
									break;
							}
						}
						// Without an l switch, the first field in a paragraph at level index 2
						// gets 3. A later field still in the prefix goes one level deeper than the
						// previous field. A field after the prefix uses rank, which was raised by
						// one when the prefix ended.
						if ( listNumberLevel == null )
						{
							if ( listNumberDefInstance == null && lastListFormat == null )
							{
								listNumberLevel = 0;
							}
							else if ( rank == null )
							{
								if ( listNumberDefInstance != null )
								{
									listNumberLevel = 0;
								}
								else if ( listFormat.IsList )
								{
									listNumberLevel = listFormat.ListLevelNumber + 1;
								}
								else if ( lastListFormat != null )
								{
									listNumberLevel = lastListFormat.ListLevelNumber;
								}
								else
								{
									listNumberLevel = 0;
								}
							}
							else if ( gettingPrefix )
							{
								listNumberLevel = rank + 1;
							}
							else
							{
								listNumberLevel = rank;
							}
						}
						// Clamped to at most 8 and kept as rank for the next field in this
						// paragraph.
						rank = listNumberLevel = Math.Min( 8, listNumberLevel.GetValueOrDefault() );
						// Definition fallback order: the previous field in this paragraph, then
						// the last list format, then the context's default definition.
						if ( listNumberDefInstance == null )
						{
							if ( listNumberFormat != null )
							{
								listNumberDefInstance = listNumberFormat.StyleInstance;
							}
							else if ( lastListFormat != null )
							{
								listNumberDefInstance = lastListFormat.StyleInstance;
							}
							else
							{
								if ( listNumFieldContext == null )
								{
									listNumFieldContext = new ListNumFieldContext( document );
								}
								listNumberDefInstance = listNumFieldContext.DefaultNumberingDefinition;
							}
						}

						var obj = new ListNumField( field, listNumberDefInstance, listNumberLevel.GetValueOrDefault(), listNumberStart );
						listNumberFormat = ((IListItemTarget)obj).ListFormat;
						// Only prefix fields become the fallback format for later fields and
						// paragraphs.
						if ( gettingPrefix )
						{
							lastListFormat = listNumberFormat;
						}

						int[] numbers = null;
						switch ( GetLayer( field.Parent ) )
						{
							case ElementType.Section:
								numbers = sequence.GetNumbers( listNumberFormat );
								break;
							case ElementType.HeaderFooter:
								numbers = bodySequence.GetNumbers( listNumberFormat );
								break;
							case ElementType.TextBox:
								numbers = tableCellSequence.GetNumbers( listNumberFormat );
								break;
						}

						var item = new ListItem( obj, numbers );
						listItems.Add( field, item );
					}
					else if ( gettingPrefix )
					{
						var run = element as Run;
						// Any element other than a whitespace run ends the prefix; lifted addition
						// leaves rank null if no ListNum field came before.
						if ( run == null || !Util.IsWhitespace( run.Text ) )
						{
							gettingPrefix = false;
							rank = rank + 1;
						}
					}
				}
			}
		}

		/// <summary>
		/// Returns null for elements that were not recorded as a numbered paragraph or ListNum
		/// field during construction.
		/// </summary>
		public ListItem GetListItem( Element element )
		{
			ListItem item;
			return listItems.TryGetValue( element, out item ) ? item : null;
		}

		public IEnumerator<ListItem> GetEnumerator()
		{
			return new Enumerator( this );
		}


		/// <summary>
		/// Running counters for one layer, kept per list style, so items sharing a style continue
		/// one another's numbering while other styles count separately.
		/// </summary>
		private sealed class Sequence
		{
			private readonly IDictionary<ListStyleId, ListLevelNumber[]> numbers = new Dictionary<ListStyleId, ListLevelNumber[]>();

			/// <summary>
			/// Per style, counters grouped by the zero-based level after which they restart;
			/// RestartLevels clears these groups.
			/// </summary>
			private readonly IDictionary<ListStyleId, IList<ListLevelNumber>[]> lvlRestarts = new Dictionary<ListStyleId, IList<ListLevelNumber>[]>();

			/// <summary>
			/// Used as a set, so a level format's StartOverride is applied only the first time that
			/// format is seen.
			/// </summary>
			private readonly IDictionary<ListLevelFormat, Object> startOverrides = new Dictionary<ListLevelFormat, Object>();

			/// <summary>
			/// Level index of the last item of each style, used to detect a move back to a
			/// shallower level.
			/// </summary>
			private readonly IDictionary<ListStyleId, Int32> previousLevelNumbers = new Dictionary<ListStyleId, Int32>();


			/// <summary>
			/// Returns nine counters, filled for levels 0 through the current level and 0 beyond.
			/// With StartAt 1 and level 1 restarting after level 0, items at levels 0, 1, 1, 0, 1
			/// give {1}, {1,1}, {1,2}, {2}, {2,1}, because the return to level 0 clears the level-1
			/// counter.
			/// </summary>
			public Int32[] GetNumbers( ListFormat listFormat )
			{
				ListLevelNumber[] levels;
				var style = listFormat.Style;
				var id = new ListStyleId( style );
				if ( !numbers.TryGetValue( id, out levels ) )
				{
					numbers.Add( id, levels = new ListLevelNumber[ 9 ] );
				}
				var result = new Int32[ 9 ];
				var listNumber = listFormat.ListLevelNumber;
				for ( var i = 0; i <= listNumber; ++i )
				{
					var level = levels[ i ];
					var levelFormat = style.ListLevelFormats[ i ];
					if ( level == null )
					{
						// A new counter starts at StartAt and, if it restarts after a shallower
						// level, is registered under that level.
						levels[ i ] = level = new ListLevelNumber( levelFormat.StartAt );
						var restartLevel = levelFormat.RestartAfterLevel - 1;
						if ( restartLevel >= 0 && restartLevel < i )
						{
							AddRestartLevel( id, restartLevel, level );
						}
					}
					else
					{
						// A cleared counter restarts at StartAt; an existing one advances only on
						// the item's own level, so ancestor levels keep their values.
						if ( level.Value == null )
						{
							level.Value = levelFormat.StartAt;
						}
						else if ( i == listNumber )
						{
							level.Value = level.Value + 1;
						}
					}
					if ( i == listNumber )
					{
						levelFormat = listFormat.ListLevelFormat;
						var startOverride = levelFormat.StartOverride;
						if ( startOverride != null && !startOverrides.ContainsKey( levelFormat ) )
						{
							level.Value = startOverride.Value;
							startOverrides.Add( levelFormat, null );
						}
					}
					result[ i ] = level.Value.GetValueOrDefault();
				}
				Int32 previousListNumber;
				if ( !previousLevelNumbers.TryGetValue( id, out previousListNumber ) )
				{
					previousListNumber = 0;
				}
				// The restart happens after this item's numbers are taken, so it only affects
				// later items.
				if ( listNumber < previousListNumber )
				{
					RestartLevels( id, listNumber );
				}
				previousLevelNumbers[ id ] = listNumber;
				return result;
			}

			private void AddRestartLevel( ListStyleId listStyleId, Int32 lvl, ListLevelNumber number )
			{
				IList<ListLevelNumber>[] array;
				if ( !lvlRestarts.TryGetValue( listStyleId, out array ) )
				{
					lvlRestarts.Add( listStyleId, array = new IList<ListLevelNumber>[ 9 ] );
				}
				var list = array[ lvl ];
				if ( list == null )
				{
					array[ lvl ] = list = new List<ListLevelNumber>();
				}
				list.Add( number );
			}

			/// <summary>
			/// Clears every counter registered under restart level lvl or deeper; GetNumbers resets
			/// a cleared counter to StartAt at its next visit.
			/// </summary>
			private void RestartLevels( ListStyleId listStyleId, Int32 lvl )
			{
				IList<ListLevelNumber>[] array;
				if ( lvlRestarts.TryGetValue( listStyleId, out array ) )
				{
					for ( var i = lvl; i < array.Length; ++i )
					{
						var list = array[ i ];
						if ( list != null )
						{
							foreach ( var listLevelNumber in list )
							{
								listLevelNumber.Value = null;
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Mutable counter shared by the level array and the restart lists; a null Value marks a
		/// pending restart.
		/// </summary>
		private sealed class ListLevelNumber
		{
			public Int32? Value
			{
				get;
				set;
			}


			public ListLevelNumber( Int32 value )
			{
				Value = value;
			}
		}

		/// <summary>
		/// Dictionary key for list styles: two styles match by Identifier value when both have one,
		/// and otherwise only if both lack one and are the same object. GetHashCode uses the
		/// identifier value or the object's hash, which agrees with this.
		/// </summary>
		private struct ListStyleId : IEquatable<ListStyleId>
		{
			public readonly ListStyle style;


			public ListStyleId( ListStyle style )
			{
				this.style = style;
			}

			public bool Equals( ListStyleId other )
			{
				return style.Identifier != null && other.style.Identifier != null
					  ? style.Identifier.Value == other.style.Identifier.Value
					  : style.Identifier == null && other.style.Identifier == null && ReferenceEquals( style, other.style );
			}

			public override bool Equals( Object obj )
			{
				if ( !( obj is ListStyleId ) )
				{
					return false;
				}
				var other = (ListStyleId) obj;
				return Equals( other );
			}

			public override Int32 GetHashCode()
			{
				var identifier = style.Identifier;
				return identifier == null ? style.GetHashCode() : identifier.Value;
			}
		}

		private sealed class Enumerator : IEnumerator<ListItem>
		{
			[DebuggerBrowsable( DebuggerBrowsableState.Never )]
			private readonly ListItemCollection listItems;

			[DebuggerBrowsable( DebuggerBrowsableState.Never )]
			private readonly IEnumerator<ListItem> enumerator;


			public Enumerator( ListItemCollection listItems )
			{
				this.listItems = listItems;
				enumerator = listItems.listItems.Values.GetEnumerator();
			}

			/// <summary>
			/// Also clears the document's listItems reference if it still points at this
			/// collection.
			/// </summary>
			public void Dispose()
			{
				enumerator.Dispose();
				if ( listItems.document.listItems == listItems )
				{
					listItems.document.listItems = null;
				}
			}

			public ListItem Current
			{
				get
				{
					return enumerator.Current;
				}
			}

			public bool MoveNext()
			{
				return enumerator.MoveNext();
			}

			public void Reset()
			{
				enumerator.Reset();
			}

			Object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		/// <summary>
		/// Climbs the parent chain to the nearest Section, HeaderFooter or TextBox, or returns the
		/// element's own type if it is one.
		/// </summary>
		private static ElementType GetLayer( Element element )
		{
			var elementType = element.ElementType;
			switch ( elementType )
			{
				case ElementType.Section:
				case ElementType.HeaderFooter:
				case ElementType.TextBox:
					return element.ElementType;
				default:
					return GetLayer( element.Parent );
			}
		}
	}
}
