/*
 * Builds the nine level definitions of a predefined list template, choosing the builder by
 * ListTemplateType. Every builder fills levels 0 to 8 with left-aligned markers followed by a tab,
 * indenting level i by DefaultIndentFactor times (i + 1): level 0 sits one step in and level 8
 * nine steps in. Numbered templates vary number type and LevelText per level and use the numbered
 * tab size. Bullet templates repeat one character in one font at every level and use the bulleted
 * tab size. Each call builds new arrays and new level objects, so changing one result does not
 * affect another.
 */
using System;

namespace RalsaLin.Office.Document.StyleImplementation
{
	internal static class ListLevelCreator
	{
		/// <summary>
		/// Returns a new array on each call; a type with no builder throws rather than returning
		/// null or an empty array.
		/// </summary>
		public static ListLevelFormatData[] Create(ListTemplateType type)
		{
			return CreateLevels(type);
		}

		private static ListLevelFormatData[] CreateLevels(ListTemplateType type)
		{
			// Each case maps to exactly one builder and there is no default case, so any value
			// without a case, including an integer cast to the enum, falls out of the switch to
			// the throw below.
			switch (type)
			{
				case ListTemplateType.NumberWithDot:
					return CreateNumberWithDot();

				case ListTemplateType.NumberWithBracket:
					return CreateNumberWithBracket();

				case ListTemplateType.UpperRomanWithDot:
					return CreateUpperRomanWithDot();

				case ListTemplateType.UpperLetterWithDot:
					return CreateUpperLetterWithDot();

				case ListTemplateType.LowerLetterWithBracket:
					return CreateLoweLetterWithBracket();

				case ListTemplateType.LowerLetterWithDot:
					return CreateLowerLetterWithDot();

				case ListTemplateType.LowerRomanNumberWithDot:
					return CreateLowerRomanNumberWithDot();

				case ListTemplateType.Bullet:
					return CreateBullet();

				case ListTemplateType.BulletCircle:
					return CreateBulletCircle();

				case ListTemplateType.BulletSquare:
					return CrateBulletSquare();

				case ListTemplateType.BulletDiamonds:
					return CreateBulletDiamonds();

				case ListTemplateType.BulletArrow:
					return CreateBulletArrow();

				case ListTemplateType.BulletCheckmark:
					return CreateBulletCheckmark();

			}
			// Reached only when no case matched.
			throw new InvalidOperationException("Unknown type of ListTemplate- type");
		}


		#region Main list styles

		/// <summary>
		/// Each level's text lists every level up to itself, so deeper items show the full
		/// numbering path.
		/// </summary>
		private static ListLevelFormatData[] CreateNumberWithDot()
		{
			// 1.
			//   1.1.
			//     1.1.1.
			//       1.1.1.1.
			//         1.1.1.1.1.
			//           1.1.1.1.1.1.
			//             1.1.1.1.1.1.1.
			//               1.1.1.1.1.1.1.1.
			//                 1.1.1.1.1.1.1.1.1.

			ListLevelFormatData[] levels = new ListLevelFormatData[9];

			// A byte counter is ample for nine levels and is stored directly as the level's Index.
			for (byte i = 0; i < levels.Length; ++i)
			{
				string levelText = string.Empty;
				// Builds the placeholder chain from level 1 up to level i + 1; for i = 2 it
				// appends "%1.", "%2." and "%3.", giving "%1.%2.%3.".
				for (byte j = 0; j <= i; ++j)
				{
					levelText += "%" + (j + 1) + ".";
				}

				double tabSize = ListLevelFormatData.DefaultNumberedListTabSize;
				// For i = 0 this is one indent factor and for i = 8 nine; the tab size is the same
				// at every level.
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = ListLevelNumberType.Number,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = levelText,
											};
			}

			return levels;
		}

		/// <summary>
		/// Texts come from a fixed table while the number type follows a three-level cycle of
		/// Number, LowerLetter and LowerRoman.
		/// </summary>
		private static ListLevelFormatData[] CreateNumberWithBracket()
		{
			// 1.
			//   a.
			//     i.
			//       1).
			//         a).
			//           i).
			//             (1).
			//               (a).
			//                 (i.

			ListLevelFormatData[] levels = new ListLevelFormatData[9];

			// Indexed by level; each entry names only its own level's placeholder, so level 3
			// shows "%4" followed by a closing bracket and levels 6 to 8 begin with an opening
			// one.
			string[] levelTexts = new string[]
			                      	{
			                      		"%1.",
			                      		"%2.",
			                      		"%3.",
			                      		"%4)",
			                      		"%5)",
			                      		"%6)",
			                      		"(%7)",
			                      		"(%8)",
			                      		"(%9",
			                      	};

			for (byte i = 0; i < levels.Length; ++i)
			{
				// Every third level, starting at level 0, is numbered. The others use letter or roman format.
				bool numbered = (i % 3) == 0;

				ListLevelNumberType number;
				if (numbered == true)
				{
					number = ListLevelNumberType.Number;
				}
				else
				{
					// The remaining levels alternate between LowerLetter and LowerRoman. Levels 1, 4
					// and 7 get LowerLetter, and levels 2, 5 and 8 get LowerRoman.
					number = ((i % 3) == 1)
					         	? ListLevelNumberType.LowerLetter
					         	: ListLevelNumberType.LowerRoman;
				}

				// Tab size and indent follow the same rule as in the other numbered templates.
				double tabSize = ListLevelFormatData.DefaultNumberedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				// LevelText comes from the table while Number comes from the cycle, so both must
				// stay aligned by index for a level to pair its text with its type.
				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = number,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = levelTexts[i]
											};
			}

			return levels;
		}

		/// <summary>
		/// The number type follows a five-step cycle, UpperRoman, UpperLetter, Number, LowerLetter,
		/// LowerRoman, which restarts at level 5; every level ends its own placeholder with a dot.
		/// </summary>
		private static ListLevelFormatData[] CreateUpperRomanWithDot()
		{
			// I.
			//   A.
			//     1.
			//       a.
			//         i.
			//           I.
			//             A.
			//               1.
			//                 a.

			ListLevelFormatData[] levels = new ListLevelFormatData[9];

			// One entry per level, read by index; with fewer than nine entries the loop would
			// throw IndexOutOfRangeException.
			ListLevelNumberType[] numberTypeAtLevels = new ListLevelNumberType[]
			                                           	{
			                                           		ListLevelNumberType.UpperRoman,
			                                           		ListLevelNumberType.UpperLetter,
			                                           		ListLevelNumberType.Number,
			                                           		ListLevelNumberType.LowerLetter,
			                                           		ListLevelNumberType.LowerRoman,
			                                           		ListLevelNumberType.UpperRoman,
			                                           		ListLevelNumberType.UpperLetter,
			                                           		ListLevelNumberType.Number,
			                                           		ListLevelNumberType.LowerLetter,
			                                           	};

			for (byte i = 0; i < levels.Length; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultNumberedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				// string.Format yields "%1." for level 0 and "%9." for level 8, so only the
				// level's own number is shown.
				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = numberTypeAtLevels[i],
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = string.Format("%{0}.", i + 1)
											};
			}

			return levels;
		}

		/// <summary>
		/// Same shape as the upper roman template, but the five-step cycle starts at UpperLetter:
		/// UpperLetter, Number, LowerLetter, LowerRoman, UpperRoman, restarting at level 5.
		/// </summary>
		private static ListLevelFormatData[] CreateUpperLetterWithDot()
		{
			// A.
			//   1.
			//     a.
			//       i.
			//         I.
			//           A.
			//             1.
			//               a.
			//                 i.


			ListLevelFormatData[] levels = new ListLevelFormatData[9];

			// Level 5 repeats level 0 (UpperLetter) and level 8 repeats level 3 (LowerRoman).
			ListLevelNumberType[] numberTypeAtLevels = new ListLevelNumberType[]
			                                           	{
			                                           		ListLevelNumberType.UpperLetter,
			                                           		ListLevelNumberType.Number,
			                                           		ListLevelNumberType.LowerLetter,
			                                           		ListLevelNumberType.LowerRoman,
			                                           		ListLevelNumberType.UpperRoman,
			                                           		ListLevelNumberType.UpperLetter,
			                                           		ListLevelNumberType.Number,
			                                           		ListLevelNumberType.LowerLetter,
			                                           		ListLevelNumberType.LowerRoman,
			                                           	};

			// Text and indentation are built exactly as in the upper roman template; only the type
			// table differs.
			for (byte i = 0; i < levels.Length; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultNumberedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = numberTypeAtLevels[i],
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = string.Format("%{0}.", i + 1)
											};
			}

			return levels;
		}

		/// <summary>
		/// Number types cycle every three levels, LowerLetter, LowerRoman, Number, while the
		/// bracket style comes separately from levelTexts.
		/// </summary>
		private static ListLevelFormatData[] CreateLoweLetterWithBracket()
		{
			// a)
			//   i)
			//     (1)
			//       (a)
			//         (i)
			//           1)
			//             a)
			//               i)
			//                 (1

			ListLevelFormatData[] levels = new ListLevelFormatData[9];

			// Entries i and i + 3 hold the same type; for example, levels 2, 5 and 8 are all
			// Number.
			ListLevelNumberType[] numberTypeAtLevels = new ListLevelNumberType[]
			                                           	{
			                                           		ListLevelNumberType.LowerLetter,
			                                           		ListLevelNumberType.LowerRoman,
			                                           		ListLevelNumberType.Number,
			                                           		ListLevelNumberType.LowerLetter,
			                                           		ListLevelNumberType.LowerRoman,
			                                           		ListLevelNumberType.Number,
			                                           		ListLevelNumberType.LowerLetter,
			                                           		ListLevelNumberType.LowerRoman,
			                                           		ListLevelNumberType.Number,
			                                           	};

			// Levels 0, 1 and 5 to 7 have only a closing bracket, levels 2 to 4 are enclosed, and
			// level 8 has only an opening bracket; each entry again names only its own level's
			// placeholder.
			string[] levelTexts = new string[]
			                      	{
			                      		"%1)",
			                      		"%2)",
			                      		"(%3)",
			                      		"(%4)",
			                      		"(%5)",
			                      		"%6)",
			                      		"%7)",
			                      		"%8)",
			                      		"(%9",
			                      	};

			for (byte i = 0; i < levels.Length; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultNumberedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = numberTypeAtLevels[i],
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = levelTexts[i]
											};
			}

			return levels;
		}

		/// <summary>
		/// A five-step cycle starting at LowerLetter: LowerLetter, Number, LowerRoman, UpperRoman,
		/// UpperLetter, restarting at level 5; texts are "%n." with n the 1-based level.
		/// </summary>
		private static ListLevelFormatData[] CreateLowerLetterWithDot()
		{
			// a.
			//   1.
			//     i.
			//       I.
			//         A.
			//           a.
			//             1.
			//               i.
			//                 I.

			ListLevelFormatData[] levels = new ListLevelFormatData[9];

			// Level 5 repeats level 0 (LowerLetter) and level 8 repeats level 3 (UpperRoman).
			ListLevelNumberType[] numberTypeAtLevels = new ListLevelNumberType[]
			                                           	{
			                                           		ListLevelNumberType.LowerLetter,
			                                           		ListLevelNumberType.Number,
			                                           		ListLevelNumberType.LowerRoman,
			                                           		ListLevelNumberType.UpperRoman,
			                                           		ListLevelNumberType.UpperLetter,
			                                           		ListLevelNumberType.LowerLetter,
			                                           		ListLevelNumberType.Number,
			                                           		ListLevelNumberType.LowerRoman,
			                                           		ListLevelNumberType.UpperRoman,
			                                           	};

			for (byte i = 0; i < levels.Length; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultNumberedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = numberTypeAtLevels[i],
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = string.Format("%{0}.", i + 1)
											};
			}

			return levels;
		}

		/// <summary>
		/// Every level uses LowerRoman with its own "%n." text, so the levels differ only in
		/// indentation and placeholder.
		/// </summary>
		private static ListLevelFormatData[] CreateLowerRomanNumberWithDot()
		{
			// i.
			//   i.
			//     i.
			//       i.
			//         i.
			//           i.
			//             i.
			//               i.
			//                 i.

			ListLevelFormatData[] levels = new ListLevelFormatData[9];

			for (byte i = 0; i < levels.Length; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultNumberedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				// Concatenation gives the same text as string.Format in the other builders, "%1."
				// at level 0 and "%9." at level 8.
				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = ListLevelNumberType.LowerRoman,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = "%" + (i + 1) + "."
											};
			}

			return levels;
		}

		#endregion

		#region Bullets

		/// <summary>
		/// Bullet templates share one shape: a single character constant, one font name set into
		/// all three FontsData slots, and nine levels that differ only in Index and indentation.
		/// </summary>
		private static ListLevelFormatData[] CreateBullet()
		{
			// ·
			// ·
			// ·
			// ·
			// ·
			// ·
			// ·
			// ·
			// ·

			const byte bullet = 0x00B7;
			const string fontName = "Symbol";
			FontsData fonts = new FontsData(fontName);

			// levelCount sets both the array size and the loop bound, so the two always match.
			const int levelCount = 9;
			ListLevelFormatData[] levels = new ListLevelFormatData[levelCount];

			for (byte i = 0; i < levelCount; ++i)
			{
				// Bullets use the bulleted tab size, not the numbered one used by the numbered
				// templates.
				double tabSize = ListLevelFormatData.DefaultBulletedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				// The byte constant is widened to a char and turned into a one-character string
				// with no "%" placeholder; Fonts is the same struct value at every level.
				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = ListLevelNumberType.Bullet,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = ((char)bullet).ToString(),
												Fonts = fonts
											};
			}

			return levels;
		}

		/// <summary>
		/// Same as the plain bullet template, with a different character and font.
		/// </summary>
		private static ListLevelFormatData[] CreateBulletCircle()
		{
			// o
			// o
			// o
			// o
			// o
			// o
			// o
			// o
			// o

			const byte bullet = 0x006F;
			const string fontName = "Courier New";
			// The single-name constructor puts this font into the ASCII, East Asian and high-ANSI
			// slots alike.
			FontsData fonts = new FontsData(fontName);

			const int levelCount = 9;
			ListLevelFormatData[] levels = new ListLevelFormatData[levelCount];

			for (byte i = 0; i < levelCount; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultBulletedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = ListLevelNumberType.Bullet,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = ((char)bullet).ToString(),
												Fonts = fonts
											};
			}

			return levels;
		}

		/// <summary>
		/// Same shape again; only the character constant and font differ.
		/// </summary>
		private static ListLevelFormatData[] CrateBulletSquare()
		{
			// §
			// §
			// §
			// §
			// §
			// §
			// §
			// §
			// §

			const byte bullet = 0x00A7;
			const string fontName = "Wingdings";
			FontsData fonts = new FontsData(fontName);

			const int levelCount = 9;
			ListLevelFormatData[] levels = new ListLevelFormatData[levelCount];

			for (byte i = 0; i < levelCount; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultBulletedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = ListLevelNumberType.Bullet,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = ((char)bullet).ToString(),
												Fonts = fonts
											};
			}

			return levels;
		}

		/// <summary>
		/// Same shape as the other bullet templates, with its own character and the same font as
		/// the square bullets.
		/// </summary>
		private static ListLevelFormatData[] CreateBulletDiamonds()
		{
			// Ø
			// Ø
			// Ø
			// Ø
			// Ø
			// Ø
			// Ø
			// Ø
			// Ø

			const byte bullet = 0x00D8;
			const string fontName = "Wingdings";
			FontsData fonts = new FontsData(fontName);

			const int levelCount = 9;
			ListLevelFormatData[] levels = new ListLevelFormatData[levelCount];

			for (byte i = 0; i < levelCount; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultBulletedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = ListLevelNumberType.Bullet,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = ((char)bullet).ToString(),
												Fonts = fonts
											};
			}

			return levels;
		}

		/// <summary>
		/// Same shape again, sharing its font with the square and diamond bullets but using a
		/// different character.
		/// </summary>
		private static ListLevelFormatData[] CreateBulletArrow()
		{
			// à
			// à
			// à
			// à
			// à
			// à
			// à
			// à
			// à

			const byte bullet = 0x00E0;
			const string fontName = "Wingdings";
			FontsData fonts = new FontsData(fontName);

			const int levelCount = 9;
			ListLevelFormatData[] levels = new ListLevelFormatData[levelCount];

			for (byte i = 0; i < levelCount; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultBulletedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = ListLevelNumberType.Bullet,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = ((char)bullet).ToString(),
												Fonts = fonts
											};
			}

			return levels;
		}

		/// <summary>
		/// Same shape as the other bullet templates; only the character constant sets it apart from
		/// the other bullets in the same font.
		/// </summary>
		private static ListLevelFormatData[] CreateBulletCheckmark()
		{
			// ¨
			// ¨
			// ¨
			// ¨
			// ¨
			// ¨
			// ¨
			// ¨
			// ¨

			const byte bullet = 0x00A8;
			const string fontName = "Wingdings";
			FontsData fonts = new FontsData(fontName);

			const int levelCount = 9;
			ListLevelFormatData[] levels = new ListLevelFormatData[levelCount];

			for (byte i = 0; i < levelCount; ++i)
			{
				double tabSize = ListLevelFormatData.DefaultBulletedListTabSize;
				double indentLeft = ListLevelFormatData.DefaultIndentFactor * (i + 1);

				levels[i] = new ListLevelFormatData
											{
												Index = i,
												NumberAlignment = ListLevelNumberAlignment.Left,
												Number = ListLevelNumberType.Bullet,
												TextPosition = ListLevelTextPosition.Tab,
												TabSize = tabSize,
												IndentLeft = indentLeft,
												LevelText = ((char)bullet).ToString(),
												Fonts = fonts
											};
			}

			return levels;
		}
		#endregion
	}
}
