using System;
using System.Linq;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.Rtf
{
	internal sealed class RtfDocumentReaderStrategy : RtfBlockReaderStrategyBase
	{

		Section currentSection;
		readonly RtfDocumentFormat documentFormat;

		/// <inheritdoc />
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void Read()
		{
			VerifyRtf();

			do
			{
				if (!this.Iterator.MoveToNextToken()) break;

				switch (this.Iterator.Token.Type)
				{
					// Embedded group ( '{' '\' '*' char+ '}')
					case RtfTokenTypes.GroupStart:

						if (this.Iterator.MoveToNextToken() && this.Iterator.Token.Type == RtfTokenTypes.ControlSymbol && this.Iterator.Token.ControlSymbol == RtfControlSymbols.EmbeddedGroupStart)
						{
							if (this.Iterator.MoveToNextToken())
							{
								// read the embedded token with '\' '*' '\' 
								if (this.Iterator.Token.Type == RtfTokenTypes.ControlWord)
									this.ReadEmbeddedToken((RtfControlWordTypes)this.Iterator.Token.ControlWord);
								else
									this.Iterator.RewindToPreviousToken();

							}
						}
						else
							this.Iterator.RewindToPreviousToken();

						break;
					default:
						break;
				}
			} while (true);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void VerifyRtf()
		{
			this.Iterator.MoveToNextToken();
			if (this.Iterator.Token.Type != RtfTokenTypes.GroupStart || !this.Iterator.MoveToNextToken() || this.Iterator.Token.ControlWord != RtfControlWordTypes.rtf)
				throw new TorlavoRtfReaderException(SR.Error_Rtf_NotRtfFile);

			this.ResetAllFormattings();
		}

		/// <summary>
		/// Parses embedded token <c>\'*</c>
		/// </summary>
		/// <param name="type">Embbedled token type</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void ReadEmbeddedToken(RtfControlWordTypes type)
		{
			if (!RtfEnumTokenMap.ControlWord.ContainsKey(type))
			{
				this.Iterator.MoveToPreviousToken();
				if (this.Iterator.Token.ControlWord == RtfControlWordTypes.plain || this.Iterator.Token.ControlWord == RtfControlWordTypes.pard)
					this.SetFormatDefaultValues();

				if (this.Iterator.Token.ControlWord == RtfControlWordTypes.v)
					this.AddDocumentFormatConditionalBranch(this.Iterator);
			}

			switch (type)
			{
				case RtfControlWordTypes.@field:
					ReadField();
					break;
				default:
					break;
			}
		}


		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ResetAllFormattings()
		{
			SetFormatDefaultValues();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetFormatDefaultValues()
		{
		}
		/// <summary>
		/// Read and parses rtf content from the given text
		/// </summary>
		/// <param name="text">The rtf content that should be parsed</param>
		/// <param name="options">Load options</param>
		/// <returns>Returns collection of document contents. </returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static IList<Element> ReadElements(string text, RtfLoadOptions options)
		{
			List<Element> elements = null;
			return elements;
		}

		/// <summary>
		/// Reads header tables and information if it UserProps present to the Document.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadHeaderInformation()
		{
			this.ReadHeaderTables();
			this.ReadDocumentInformation();
		}

		/// <summary>
		/// Reads all header information tables
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadHeaderTables()
		{
			do
			{
				if (!this.Iterator.MoveToNextToken()) break;

				//Still might have document text
				switch (this.Iterator.Token.ControlWord)
				{
					case RtfControlWordTypes.pard:
						this.RewindToPreviousToken(true);
						return;
					default:
						break;
				}

				switch (this.Iterator.Token.Type)
				{
					case RtfTokenTypes.GroupStart:
						if (!this.Iterator.MoveToNextToken())
							return;

						if (this.Iterator.Token.Type == RtfTokenTypes.ControlSymbol && this.Iterator.Token.ControlSymbol == RtfControlSymbols.EmbeddedGroupStart)
						{
							if (!this.Iterator.MoveToNextToken())
								return;

							// read the embedded token with '\' '*' '\' 
							if (this.Iterator.Token.Type == RtfTokenTypes.ControlWord)
								this.ReadEmbeddedToken((RtfControlWordTypes)this.Iterator.Token.ControlWord);
						}
						else if (this.Iterator.Token.Type == RtfTokenTypes.ControlWord)
						{
							switch (this.Iterator.Token.ControlWord)
							{
								case RtfControlWordTypes.info:
									this.ReadDocumentInformation();
									break;
								case RtfControlWordTypes.fonttbl:
									this.ReadFontTable();
									break;
								case RtfControlWordTypes.colortbl:
									this.ReadColorTable();
									break;
								case RtfControlWordTypes.stylesheet:
									this.ReadStyleSheet();
									break;
								case RtfControlWordTypes.listtable:
									this.ReadListTable();
									this.documentFormat.IsListCollectionDefined = true;
									break;
								case RtfControlWordTypes.listoverridetable:
									this.ReadListOverrideTable();
									break;
								default:
									break;
							}
						}
						break;
					default:
						return;
				}
			}
			while (true);
		}

		/// <summary>
		/// Reads Font Table <c>\fonttbl</c>
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadFontTable()
		{
		}

		/// <summary>
		/// Reads font definition in font table.
		/// </summary>
		/// <param name="insideGroup">Indicates whether read the current font definition inside a group or not</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadFontDefinition(bool insideGroup)
		{
		}

		/// <summary>
		/// Reads the Color Table <c>\colortbl</c>.
		/// </summary>
		/// <remarks>
		/// 1) The color table contains a list of colors used in a document. Each color contains values for the red, green, and blue colors.
		/// <para>2) Color index zero is always set to "auto".</para> 
		/// </remarks>
		/// <example>
		/// colortbl;
		///	\red0\green0\blue0;
		///	\red0\green0\blue255;
		///	\red0\green255\blue255;
		///	\red0\green255\blue0;
		///	\red255\green0\blue255;
		///	\red255\green0\blue0;
		///	\red255\green255\blue0;
		///	\red255\green255\blue255;
		///	\red0\green0\blue128;
		///	\red0\green128\blue128;
		///	\red0\green128\blue0;
		///	\red128\green0\blue128;
		///	\red128\green0\blue0;
		///	\red128\green128\blue0;
		///	\red128\green128\blue128;
		///	\red192\green192\blue192;
		/// </example>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadColorTable()
		{
		}

		/// <summary>
		/// Reads the Style Sheets <c>\stylesheet</c>.
		/// </summary>
		/// <remarks>http://msdn.microsoft.com/en-us/library/dd943627.aspx</remarks>
		/// <remarks><c>{ \s3...additive}</c></remarks>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadStyleSheet()
		{
			if (this.Iterator.Token.ControlWord != RtfControlWordTypes.stylesheet)
				throw new TorlavoRtfReaderException(SR.Error_General, RtfControlWordTypes.stylesheet.ToString());

			var paragraphStyles = new List<RtfStyleInternal>();
			var characterStyles = new List<RtfStyleInternal>();
			var tableStyles = new List<RtfStyleInternal>();

			do
			{
				if (!this.Iterator.MoveToNextToken())
					break;
				//Encounterd end of the style sheet
				if (this.Iterator.Token.Type == RtfTokenTypes.GroupEnd)
					break;
				else
				{
					if (this.Iterator.Token.Type == RtfTokenTypes.GroupStart && this.Iterator.MoveToNextToken() && this.Iterator.Token.Type == RtfTokenTypes.ControlWord)
					{
						switch (this.Iterator.Token.ControlWord)
						{
							// Paragraph style definition. 
							case RtfControlWordTypes.s:
								ReadParagraphStyle(paragraphStyles);
								break;
							case RtfControlWordTypes.cs:
								ReadCharacterStyle(characterStyles);
								break;
							default:
								break;
						}
					}
				}
			} while (true);

			this.FixStyles(paragraphStyles, characterStyles, tableStyles);
		}

		/// <summary>
		/// Ensures indexes are zero based and not greater then count.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void FixStyles(List<RtfStyleInternal> paragraphStyles, List<RtfStyleInternal> characterStyles, List<RtfStyleInternal> tableStyles)
		{
		}

		/// <summary>
		/// Read paragraph styles
		/// <example>
		///		  <![CDATA[file 1:  {\\s1\\snext0 rrr;}\nstylesheet:  {\\s1\\snext0 rrr;}]]>
		///		</example>
		///		<remarks>
		///		http://msdn.microsoft.com/en-us/library/dd953250.aspx
		///		</remarks>
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadParagraphStyle(List<RtfStyleInternal> styleLookup)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadCharacterStyle(List<RtfStyleInternal> styleLookup)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadTableStyle(List<RtfStyleInternal> styleLookup)
		{
		}

		/// <summary>
		/// Reads List Table <c>\listtable</c>.
		/// </summary>
		/// <remarks>A list table provides the definitions of list types.</remarks>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadListTable()
		{
		}

		/// <summary>
		/// Reads List Definition <c>\list</c>.
		/// </summary>
		/// <remarks>Specifies a single list (a group). This class contains values for the list's identifier and a set of level properties. </remarks>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadListDefinition()
		{
		}

		/// <summary>
		/// Reads the List Level definition and appends it to the List.
		/// </summary>
		/// <param name="listLevelFormat">The List level format that read will be added to it.</param>
		/// <param name="listLevelIndex">The list level index. if index is -1, data added to the list long format properties.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadListLevelFormat(ListLevelFormat listLevelFormat, int listLevelIndex)
		{
		}

		/// <summary>
		/// Reads the level token, and reads/returns the Level Text Tokens <c>{\leveltext}</c> and saves eny paramers.
		/// </summary>
		/// <remarks>Group containing the level text for this list level. This definition is a sequence of Unicode values that contains (possibly) code/value pairs for level numbers, followed by the string value checked for each list item.</remarks>
		/// <remarks>This class contains values for the level text.</remarks>
		/// <returns>The all level text tokens including numbers,prefixes,suffixes and all else</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private RtfToken[] ReadLevelTextTokens()
		{
			return null;
		}

		/// <summary>
		/// Reads LevelNumberFormat value and returns.
		/// </summary>
		/// <param name="levelTextTokens">The level that contains prefix(text till first number) and numeric(\'XX) tokens.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private string ReadLevelNumberFormat(RtfToken[] levelTextTokens)
		{
			return null;
		}

		/// <summary>
		/// Reads List Table <c>\listoverridetable</c>.
		/// </summary>
		/// <remarks>The list override table controls the numbering of items in the table.</remarks>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadListOverrideTable()
		{
		}

		/// <summary>
		/// Reads List Override Definition <c>\listoverride</c>.
		/// </summary>
		/// <remarks>Maps a list override index to the list it refers to.</remarks>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadListOverrideDefinition()
		{
			while (true)
			{
				var indices = new List<int>();
				int listId = 0;
				int listOverrideIndex = 0;
				do
				{
					if (!this.Iterator.MoveToNextToken())
						break;
					if (this.Iterator.Token.Type == RtfTokenTypes.ControlWord)
					{

						switch (this.Iterator.Token.ControlWord)
						{
							case RtfControlWordTypes.ls:
								//There is a bug in word the ls always comes after listoverridecount and do not match with the index attribute of the listoverrride.
								listOverrideIndex = this.Iterator.Token.NumValues[0];

								this.documentFormat.Lists[this.documentFormat.LsttableOverrideToListTableMap[this.Iterator.Token.NumValues[0]]].IsLsSetInFile = true;
								break;
							//Format 1: the id of the abstract list
							case RtfControlWordTypes.listid:
								listId = this.Iterator.Token.NumValues[0];
								indices.Add(this.Iterator.Token.NumValues[0]);
								break;
							case RtfControlWordTypes.listoverridecount:
								for (int i = 0; i < this.Iterator.Token.NumValues[0]; i++)
									this.Iterator.MoveToNextToken();

								if (this.Iterator.Token.ControlWord != RtfControlWordTypes.ls && !this.Iterator.MoveToPreviousToken())
									return;

								break;
							default:
								break;
						}
					}
					else if (this.Iterator.Token.Type == RtfTokenTypes.GroupEnd)
						break;


				} while (true);

				if (listId != 0)
				{
					ListStyle listStyle = this.documentFormat.Lists[this.documentFormat.ListereferenceIdToListTableMap[listId]];
					listStyle.LsttableIndex = listOverrideIndex;
					this.documentFormat.LsttableOverrideToListTableMap.Add(listOverrideIndex, this.documentFormat.ListereferenceIdToListTableMap[listId]);
				}

				//Check if nested.
				var nextIdx = this.Iterator.IndexOfAnyOptional(new [] { RtfControlWordTypes.listoverride }, indices.ToArray());
				if (!nextIdx.HasValue)
					break;

				this.Iterator.Index = nextIdx.Value;
			}
		}

		/// <summary>
		/// Reads Document (Global) (RTF section 4.4) properties and sets to Document.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadDocument()
		{
			// Paragraph can exist after header tables and user info.
			if (this.Iterator.Token.ControlWord == RtfControlWordTypes.pard)
				this.RewindToPreviousToken(true);

			do
			{
				if (!this.Iterator.MoveToNextToken())
					break;

				if (this.Iterator.Token.Type == RtfTokenTypes.GroupStart || this.Iterator.Token.Type == RtfTokenTypes.GroupEnd)
					break;

				switch (this.Iterator.Token.ControlWord)
				{
					// Document format properties.
					case RtfControlWordTypes.ansicpg:
					case RtfControlWordTypes.deff:
					case RtfControlWordTypes.deflang:
						ReadDocumentFormat();
						break;

					// Document (Global) Information 
					case RtfControlWordTypes.info:
						this.ReadDocumentInformation();
						break;

					// Section defaults for page margin.
					case RtfControlWordTypes.margl:
					case RtfControlWordTypes.margr:
					case RtfControlWordTypes.margb:
					case RtfControlWordTypes.margt:
						ReadDocumentDefaultMargin();
						break;

					default:
						break;

				}

			} while (true);
		}

		/// <summary>
		/// Read Document formatting Information
		/// <example>
		/// <![CDATA[
		///  {\rtf1\ansi\ansicpg1252\uc1 \deff0\deflang1033\deflangfe1033\f2\fcharset161\deftab700 }
		///  ]]>
		///  </example>
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadDocumentFormat()
		{
		}

		/// <summary>
		/// Read Document Information Ex: <c>{\\info{...}}</c>
		/// </summary>
		/// <example>
		/// {\info
		///	{\title The title of the document}
		///	{\author The author of the document}
		///	{\operator The person who revised the document}
		///	{\keywords Keywords in the document}
		///	{\doccomm Document comments}
		///	{\version7}
		///	{\edmins1}
		///	{\nofpages1}
		///	{\nofwords0}
		///	{\nofchars2}
		///	{\vern8247}
		///}
		/// </example>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadDocumentInformation()
		{
			int depth = 0;
			do
			{
				if (!this.Iterator.MoveToNextToken())
					break;

				if (this.Iterator.Token.Type == RtfTokenTypes.GroupStart)
					depth++;
				else if (this.Iterator.Token.Type == RtfTokenTypes.GroupEnd && depth-- == 0)
					break;
				else
					// Reads document information properties.
					this.ReadDocumentInformationItem();
			} while (true);
		}

		/// <summary>
		/// Reads each document information items (title, author, etc.)
		/// Available document properties can be found in RTF document section 
		/// http://www.biblioscape.com/rtf15_spec.htm <p>About document information.</p>
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadDocumentInformationItem()
		{
		}

		/// <summary>
		/// Read document Creation, last modified, last Printed and revised times and dates.
		/// Format <c>{\creatim\yr{year}\mo{month}\dy{day}\hr{hour}\min{minute}}</c>
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private string ReadDocumentInformationItemDateTimeValue()
		{
			return null;
		}

		/// <summary>
		/// Sets <see cref="Section"/> margins if <see cref="Document"/> contains it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadDocumentDefaultMargin()
		{
		}

		/// <summary>
		/// Reads section formatting <c>\\sect</c> properties definition block
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadSectionFormat()
		{
		}

		/// <summary>
		/// Resets section format properties.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ResetSectionFormat()
		{

		}

		/// <summary>
		/// Reads section <c>\margin*</c> formatting properties
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadPageMargin()
		{

		}

		/// <summary>
		/// Reads <c>{\cols}</c> token
		/// </summary>
		/// <example>
		/// {\cols2\colsx720{\col\cellx7920\cellx15120}
		/// </example>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadTextColumns()
		{

		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadTextColumn(TextColumn textColumn)
		{

		}

		/// <summary>
		/// Create section if it is created, also assign document default settings to new Section.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CreateSectionIfNeeded()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CloseSection()
		{
		}

		/// <summary>
		/// Reads Header or footer content,Ex: <c>{\header {}}</c>
		/// </summary>
		/// <example>
		/// {\header{page {\field{\*\fldinst PAGE }}}\par }{\footer Proposal for Microsoft 401(k)\par}
		/// </example>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private HeaderFooter ReadHeaderFooter()
		{
			return null;
		}

		/// <summary>
		/// Adds the current document formatting RtfControlWord token <c>\rtf</c> to conditional parsing branch  if it is not added.
		/// <for>The reason for storing them to condition parsing branch is that we can resolve some styles while reading, for this we need comparisons.</for>
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AddDocumentFormatConditionalBranch(RtfReaderIterator iterator)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AddSectionFormatConditionalBranch(RtfReaderIterator iterator)
		{
		}

		private class RtfStyleInternal
		{
			public Style Style { get; private set; }

			public int? BasedOnIndex { get; private set; }

			public int? LinkIndex { get; private set; }

			public bool AddToParagraphStyle { get; private set; }

			public RtfStyleInternal(Style style, int? basedOnIndex)
			{
				this.Style = style;
				this.BasedOnIndex = basedOnIndex;
			}

			public RtfStyleInternal(Style style, int? basedOnIndex, int? linkIndex, bool addToParagraphStyle)
			{
				this.Style = style;
				this.BasedOnIndex = basedOnIndex;
				this.LinkIndex = linkIndex;
				this.AddToParagraphStyle = addToParagraphStyle;
			}
		}
	}
}
