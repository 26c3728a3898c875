/*
 * Builds the visible label of one list entry (a number, a multi-level number or a bullet) for a
 * paragraph or ListNum field reached through IListItemTarget. The constructor only stores the
 * target and the level counters already computed for it. The first read of Inlines or ToString
 * runs Initialize, which fills both the inline collection and the plain string in one pass.
 * Initialize takes the pieces that FormatNumbers yields: it turns text into escaped runs and
 * bullet pictures into resized pictures, all under the element returned by EnforceCharacterFormat.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;

namespace RalsaLin.Document
{
	/// <summary>
	/// Represents an item in a list.
	/// </summary>
	public sealed class ListItem
	{
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly IListItemTarget target;

		/// <summary>
		/// Counter per list level, indexed 0 to 8 by level; FormatNumbers reads an entry only for
		/// levels up to the target's current level.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly int[] numbers;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private InlineCollection inlines;

		/// <summary>
		/// Cached plain label text, set together with inlines by Initialize, so each getter can
		/// trigger the same one-time build.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private String str;

		/// <summary>
		/// Gets the <see cref="Paragraph"/> which represents the <see cref="ListItem"/>, or <see langword="null"/> if the
		/// <see cref="Element"/> property is not a <see cref="Paragraph"/>.
		/// </summary>
		public Paragraph Paragraph
		{
			get
			{
				return target.Element as Paragraph;
			}
		}

		/// <summary>
		/// Gets the <see cref="Element"/> which represents the <see cref="ListItem"/>.
		/// </summary>
		public Element Element
		{
			get
			{
				return target.Element;
			}
		}


		internal ListItem( IListItemTarget target, int[] numbers )
		{
			this.target = target;
			this.numbers = numbers;
		}

		/// <summary>
		/// Gets the computed numbers of the <see cref="ListItem"/>.
		/// </summary>
		public IList<int> Numbers
		{
			get
			{
				return numbers;
			}
		}

		/// <summary>
		/// Gets the <see cref="InlineCollection"/> corresponding to the <see cref="ListItem"/>.
		/// </summary>
		public InlineCollection Inlines
		{
			get
			{
				if ( inlines == null )
				{
					Initialize();
				}
				return inlines;
			}
		}

		/// <summary>
		/// Returns the formatted text of the <see cref="ListItem"/>.
		/// </summary>
		public override String ToString()
		{
			if ( str == null )
			{
				Initialize();
			}
			return str;
		}

		private void Initialize()
		{
			// The inlines are rooted in the element that EnforceCharacterFormat obtains from the
			// target, after its character format has been adjusted.
			inlines = new InlineCollection( EnforceCharacterFormat( target ) );
			var stringBuilder = new StringBuilder();
			var format = target.ListFormat;
			// The trailing tab or space is requested only when the target element is a paragraph.
			foreach ( var obj in FormatNumbers( numbers, format, target.Element.ElementType == ElementType.Paragraph ) )
			{
				var characterFormat = format.ListLevelFormat.CharacterFormat;
				var str = obj as String;
				// Text pieces go both into the plain string and, escaped with the level's
				// character format, into the inlines; a piece that is neither a nonempty string
				// nor a Picture adds nothing.
				if ( !String.IsNullOrEmpty( str ) )
				{
					stringBuilder.Append( str );
					foreach ( var inline in Run.EscapeSpecialCharacters( target.Document, str, characterFormat ) )
					{
						inlines.Add( inline );
					}
				}
				else
				{
					var picture = obj as Picture;
					if ( picture != null )
					{
						// The picture's height is limited to the level's font size before it joins
						// the inlines.
						inlines.Add( FormatBulletPicture( picture.Clone(), characterFormat.Size ) );
					}
				}
			}
			this.str = stringBuilder.ToString();
		}

		/// <summary>
		/// Takes the element and its character format from the target's CloneElement, then clears
		/// Hidden and underline on that format every time, and Bold and Italic only when the
		/// current level is a bullet level.
		/// </summary>
		private static Element EnforceCharacterFormat( IListItemTarget target )
		{
			CharacterFormat characterFormat;
			var element = target.CloneElement( out characterFormat );
			if ( target.ListFormat.ListLevelFormat != null && target.ListFormat.ListLevelFormat.NumberStyle == NumberStyle.Bullet )
			{
				characterFormat.Bold = false;
				characterFormat.Italic = false;
			}
			characterFormat.Hidden = false;
			characterFormat.UnderlineStyle = UnderlineType.None;
			return element;
		}

		/// <summary>
		/// Yields the label as strings and Picture objects by expanding the level's NumberFormat
		/// template. A '%' followed by a digit 1 to 9 refers to level index digit minus 1; for
		/// example, "%1.%2." at level 1 with numbers {3, 2, ...} gives "3.2." followed by the
		/// trailing character. A placeholder for a level deeper than the current one is dropped,
		/// and a '%' not followed by such a digit is kept as literal text.
		/// </summary>
		private static IEnumerable FormatNumbers( int[] numbers, ListFormat format, bool includeTrailingCharacter )
		{
			var levelFormat = format.ListLevelFormat;
			if ( levelFormat == null )
			{
				yield break;
			}
			var numberFormat = levelFormat.NumberFormat;
			if ( String.IsNullOrEmpty( numberFormat ) )
			{
				// An empty template yields a single '\0' or nothing; the yield break also skips
				// the trailing character.
				if ( levelFormat.NumberFormatIsNull )
				{
					yield return '\0';
				}
				yield break;
			}
			else
			{
				var listNumber = format.ListLevelNumber;
				var stringBuilder = new StringBuilder();
				var inNumber = false;
				for ( var i = 0; i < numberFormat.Length; ++i )
				{
					var c = numberFormat[ i ];
					if ( c == '%' && i + 1 < numberFormat.Length )
					{
						var p = numberFormat[ i + 1 ] - '0' - 1;
						if ( p >= 0 && p <= 8 )
						{
							++i;
							if ( p >= 0 && p <= listNumber )
							{
								inNumber = true;
								var nlevelFormat = format.GetListLevelFormat( p );

								// A legal-style current level forces decimal digits for every
								// referenced level, so an upper-roman parent counter of 2 shows as
								// 2 rather than II.
								var levelNumberStyle = levelFormat.IsLegal ? NumberStyle.Decimal : nlevelFormat.NumberStyle;

								#region Bullet

								Picture bulletPicture;
								if ( levelNumberStyle == NumberStyle.Bullet && ( bulletPicture = nlevelFormat.BulletPicture ) != null )
								{
									// Pending text is yielded first so that text and pictures keep
									// their template order.
									if ( stringBuilder.Length > 0 )
									{
										yield return stringBuilder.ToString();
										stringBuilder.Length = 0;
									}
									yield return bulletPicture;
								}

								#endregion
								else
								{
									stringBuilder.Append( FormatNumber( numbers[ p ], levelNumberStyle, nlevelFormat ) );
								}
							}
							continue;
						}
					}
					stringBuilder.Append( c );
				}
				// When no placeholder was substituted, the collected text is dropped and the raw
				// template, or the level's bullet picture, is yielded instead.
				if ( inNumber )
				{
					if ( stringBuilder.Length > 0 )
					{
						yield return stringBuilder.ToString();
					}
				}
				else
				{
					Picture picture = null;

					#region Bullet

					if ( levelFormat.NumberStyle == NumberStyle.Bullet && ( picture = levelFormat.BulletPicture ) != null )
					{
						yield return picture;
					}
					else

					#endregion

					{
						yield return numberFormat;
					}
				}
			}
			if ( includeTrailingCharacter )
			{
				var str = FormatTrailingCharacter( levelFormat.TrailingCharacter );
				if ( !String.IsNullOrEmpty( str ) )
				{
					yield return str;
				}
			}
		}

		/// <summary>
		/// Converts one counter to text in the given style. Upper roman is the lower roman form
		/// upper-cased invariantly, Bullet returns the level's own NumberFormat text, and None or
		/// any unlisted style gives an empty string.
		/// </summary>
		private static String FormatNumber( int value, NumberStyle style, ListLevelFormat levelFormat )
		{
			switch ( style )
			{
				case NumberStyle.Decimal:
					return NumberStyleConverter.ToDecimal( value, levelFormat.NumberStyleFormat );
				case NumberStyle.UpperRoman:
					return NumberStyleConverter.ToLowerRoman( value ).ToUpperInvariant();
				case NumberStyle.LowerRoman:
					return NumberStyleConverter.ToLowerRoman( value );
				case NumberStyle.UpperLetter:
					return NumberStyleConverter.ToLetters( value, true );
				case NumberStyle.LowerLetter:
					return NumberStyleConverter.ToLetters( value, false );
				case NumberStyle.Bullet:
					return levelFormat.NumberFormat;
				case NumberStyle.None:
					return String.Empty;
				case NumberStyle.DecimalZero:
					return NumberStyleConverter.ToDecimalZero( value, levelFormat.NumberStyleFormat );
				case NumberStyle.JapaneseCounting:
					return NumberStyleConverter.ToJapaneseCounting( value );
				case NumberStyle.ChineseCounting:
					return NumberStyleConverter.ToChineseCounting( value );
				default:
					return String.Empty;
			}
		}

		private static String FormatTrailingCharacter( ListTrailingCharacter value )
		{
			switch ( value )
			{
				case ListTrailingCharacter.Tab:
					return "\t";
				case ListTrailingCharacter.Space:
					return " ";
				case ListTrailingCharacter.Nothing:
					return String.Empty;
				default:
					return String.Empty;
			}
		}

		/// <summary>
		/// A picture taller than the font size is given a new size from ScaleHeight(fontSize);
		/// smaller pictures keep their size.
		/// </summary>
		private static Picture FormatBulletPicture( Picture bulletPicture, double fontSize )
		{
			if ( bulletPicture.Layout.Size.Height > fontSize )
			{
				bulletPicture.Layout.Size = bulletPicture.Layout.Size.ScaleHeight( fontSize );
			}
			return bulletPicture;
		}
	}
}
