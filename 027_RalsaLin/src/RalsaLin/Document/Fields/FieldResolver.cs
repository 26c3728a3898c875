/*
 * Turns document fields into the inline content that stands for their result, such as runs,
 * hyperlinks, pictures and bookmarks. Resolve is the entry point. It passes page-dependent fields
 * and ListNum fields through unchanged, and for every other field type it asks GetResolver for a
 * handler. Each handler parses the field's instruction text through FieldSwitch or FieldInfo and
 * builds new inlines. Text results go through CreateText, which falls back to the field's stored
 * result inlines when the computed value is null or empty. Picture handling is shared by the
 * IncludePicture handler and public helpers that take a path, stream or byte array and fit the
 * image to an existing placeholder shape.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using RalsaLin.Document.CalculationEngine;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Tables;
using RalsaLin.Drawing;
using Path = System.IO.Path;

namespace RalsaLin.Document.Fields
{
	/// <summary>
	/// Has no fields, so every handler works only from the field passed in and the document it
	/// belongs to.
	/// </summary>
	internal static class FieldResolver
	{
		/// <summary>
		/// True for fields whose value depends on pages or sections. Resolve leaves these as field
		/// objects instead of computing a value.
		/// </summary>
		public static bool IsExternalPageRelated(FieldType fieldType)
		{
			switch (fieldType)
			{
				case FieldType.NumPages:
				case FieldType.PageRef:
				case FieldType.Page:
				case FieldType.Section:
				case FieldType.SectionPages:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// True for the three legacy form field types: drop-down, check box and text input.
		/// </summary>
		public static bool IsFormField(FieldType fieldType)
		{
			switch (fieldType)
			{
				case FieldType.FormDropDown:
				case FieldType.FormCheckBox:
				case FieldType.TextInput:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Lists the field types this class computes a result for, and each has its own handler in
		/// GetResolver. FormDropDown, Symbol and IncludePicture build a result only when the field
		/// has no result inlines yet.
		/// </summary>
		public static bool IsUpdatableField(FieldType fieldType)
		{
			switch (fieldType)
			{
				case FieldType.CreateDate:
				case FieldType.Date:
				case FieldType.PrintDate:
				case FieldType.SaveDate:
				case FieldType.Time:
				case FieldType.Compare:
				case FieldType.DocVariable:
				case FieldType.If:
				case FieldType.MacroButton:
				case FieldType.Author:
				case FieldType.Comments:
				case FieldType.DocProperty:
				case FieldType.FileName:
				case FieldType.Keywords:
				case FieldType.LastSavedBy:
				case FieldType.Subject:
				case FieldType.Title:
				case FieldType.Formula:
				case FieldType.Symbol:
				case FieldType.IncludePicture:
				case FieldType.Set:
				case FieldType.FormCheckBox:
				case FieldType.FormDropDown:
				case FieldType.DisplayBarcode:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Lazily yields the replacement inlines for a field. Because this is an iterator, the
		/// handler is chosen and run only when the result is first enumerated. Side effects, such
		/// as the bookmark moves in ResolveSet, happen at that point.
		/// </summary>
		public static IEnumerable<Inline> Resolve(Field field)
		{
			// These fields are yielded unchanged as the field object itself, and no handler runs
			// for them.
			if (FieldResolver.IsExternalPageRelated(field.FieldType) || field.FieldType == FieldType.ListNum)
			{
				yield return field;
				yield break;
			}
			foreach (Inline inline in FieldResolver.GetResolver(field)(field))
			{
				yield return inline;
			}
		}

		/// <summary>
		/// Chooses a handler by field type. For FormDropDown, Symbol and IncludePicture, a field
		/// that already has result inlines keeps them through DefaultResolver, and the handler runs
		/// only when none exist.
		/// </summary>
		private static Func<Field, IEnumerable<Inline>> GetResolver(Field field)
		{
			switch (field.FieldType)
			{
				case FieldType.Hyperlink:
					return ResolveHyperlinkField;
				case FieldType.CreateDate:
				case FieldType.Date:
				case FieldType.PrintDate:
				case FieldType.SaveDate:
				case FieldType.Time:
					return ResolveDateTimeField;
				case FieldType.DocProperty:
					return ResolveDocProperty;
				case FieldType.DocVariable:
					return ResolveDocVariable;
				case FieldType.FormCheckBox:
					return ResolveFormCheckBoxField;
				case FieldType.FormDropDown:
					return (field.ResultInlines.Count <= 0) ? ResolveFormDropDown : DefaultResolver;
				case FieldType.Symbol:
					return (field.ResultInlines.Count <= 0) ? ResolveSymbolField : DefaultResolver;
				case FieldType.FileName:
					return ResolveFileName;
				case FieldType.MacroButton:
					return ResolveMacroButton;
				case FieldType.IncludePicture:
					return (field.ResultInlines.Count <= 0) ? ResolveIncludePicture : DefaultResolver;
				case FieldType.Set:
					return ResolveSet;
				case FieldType.Author:
				case FieldType.Comments:
				case FieldType.Keywords:
				case FieldType.LastSavedBy:
				case FieldType.Subject:
				case FieldType.Title:
					return ResolveNamedProperty;
				case FieldType.If:
					return ResolveIf;
				case FieldType.Compare:
					return ResolveCompare;
				case FieldType.Formula:
					return ResolveFormula;
				case FieldType.DisplayBarcode:
					return ResolveDisplayBarcode;
				default:
					return DefaultResolver;
			}
		}

		/// <summary>
		/// Yields the stored result inlines. Any nested field among them is resolved recursively
		/// through Resolve, so a date field inside another field's result also becomes text.
		/// </summary>
		private static IEnumerable<Inline> DefaultResolver(Field field)
		{
			foreach (Inline inline in field.ResultInlines)
			{
				if (inline.ElementType == ElementType.Field)
				{
					foreach (Inline inline2 in FieldResolver.Resolve((Field)inline))
					{
						yield return inline2;
					}
				}
				else
				{
					yield return inline;
				}
			}
		}

		/// <summary>
		/// Builds one Hyperlink that wraps the field's result inlines. The unnamed argument is the
		/// target, \l a bookmark, \o the screen tip and \t the target frame. Other switches are
		/// ignored.
		/// </summary>
		private static IEnumerable<Inline> ResolveHyperlinkField(Field hyperlinkField)
		{
			string target = null;
			bool isBookmarkLink = false;
			string screenTip = null;
			string targetFrame = null;
			foreach (FieldSwitch fieldSwitch in FieldSwitch.Parse(hyperlinkField.GetInstructionText()))
			{
				string fieldArgument = fieldSwitch.FieldArgument;
				// A single pair of surrounding single quotes is stripped, so 'intro' becomes
				// intro.
				if (fieldArgument.StartsWith("'") && fieldArgument.EndsWith("'"))
				{
					fieldArgument = fieldArgument.Substring(1, fieldArgument.Length - 2);
				}
				string fieldSwitchCharacter = fieldSwitch.FieldSwitchCharacter;
				switch (fieldSwitchCharacter)
				{
					case "":
						// A later unnamed argument replaces the target and turns the link back
						// into a non-bookmark link.
						target = fieldArgument;
						isBookmarkLink = false;
						continue;
					// When a plain target is already set, \l appends a fragment instead: target
					// doc.docx with \l intro gives doc.docx#intro, and IsBookmarkLink stays false.
					// Otherwise the argument becomes the target and the link is marked as a
					// bookmark link.
					case "l":
						if (target != null && !isBookmarkLink)
						{
							target = string.Format("{0}#{1}", target, fieldArgument);
							continue;
						}
						target = fieldArgument;
						isBookmarkLink = true;
						continue;
					case "o":
						screenTip = fieldArgument;
						continue;
					case "t":
						targetFrame = fieldArgument;
						continue;
					default:
						continue;
				}
			}
			yield return new Hyperlink(hyperlinkField.Document, target, hyperlinkField.ResultInlines)
			{
				IsBookmarkLink = isBookmarkLink,
				ScreenTip = screenTip,
				TargetFrame = targetFrame,
				ParentCollection = hyperlinkField.ResultInlines
			};
		}

		/// <summary>
		/// Formats a date or time field. Without a format switch the default is "G" for CreateDate,
		/// PrintDate and SaveDate, "d" for Date and "t" for Time, all standard .NET date and time
		/// format specifiers.
		/// </summary>
		private static IEnumerable<Inline> ResolveDateTimeField(Field field)
		{
			FieldInfo info = FieldInfo.Parse(field.GetInstructionText());
			string defaultFormat = null;
			if (string.IsNullOrEmpty(info.FormatString))
			{
				FieldType fieldType = field.FieldType;
				switch (fieldType)
				{
					case FieldType.CreateDate:
					case FieldType.PrintDate:
					case FieldType.SaveDate:
						defaultFormat = "G";
						break;
					case FieldType.Date:
						defaultFormat = "d";
						break;
					case FieldType.Time:
						defaultFormat = "t";
						break;
				}
			}
			object o;
			// Create, print and save dates come from built-in document properties. Date and Time
			// use the local clock at the moment of resolution.
			switch (field.FieldType)
			{
				case FieldType.CreateDate:
					FieldResolver.TryGetBuildInProperty(BuiltInDocumentProperty.DateContentCreated, field, out o);
					break;
				case FieldType.PrintDate:
					FieldResolver.TryGetBuildInProperty(BuiltInDocumentProperty.DateLastPrinted, field, out o);
					break;
				case FieldType.SaveDate:
					FieldResolver.TryGetBuildInProperty(BuiltInDocumentProperty.DateLastSaved, field, out o);
					break;
				default:
					o = DateTime.Now;
					break;
			}
			return FieldResolver.CreateText(field, FieldInfo.GetFormattedValue(o, info, field.CharacterFormat.Language, defaultFormat), info.PreserveFormatting);
		}

		/// <summary>
		/// Returns the formatting for a field's result, honouring a \* MERGEFORMAT switch when the
		/// instruction has one.
		/// </summary>
		public static CharacterFormat GetCharacterFormatting(Field field)
		{
			return FieldResolver.GetCharacterFormatting(field, FieldResolver.HasMergeFormatSwitch(field));
		}

		private static bool HasMergeFormatSwitch(Field field)
		{
			// Only a general switch whose argument equals MERGEFORMAT, ignoring case, counts.
			return FieldSwitch.Parse(field.GetInstructionText()).Any((FieldSwitch fieldSwitch) => fieldSwitch.FieldSwitchType == FieldSwitchType.General && string.Equals(fieldSwitch.FieldArgument, "MERGEFORMAT", StringComparison.OrdinalIgnoreCase));
		}

		/// <summary>
		/// With mergeFormat, the first Run among the field's child elements supplies the format. If
		/// there is no such run, or mergeFormat is false, the field's own character format is
		/// returned. The format is returned without cloning, and ResolveSymbolField clones it
		/// before changing size or font.
		/// </summary>
		public static CharacterFormat GetCharacterFormatting(Field field, bool mergeFormat)
		{
			if (mergeFormat)
			{
				foreach (Element element in field.GetChildElements(true, new ElementType[] { ElementType.Run }))
				{
					Run run = (Run)element;
					return run.CharacterFormat;
				}
			}
			return field.CharacterFormat;
		}

		/// <summary>
		/// Resolves a DOCPROPERTY by name. It looks in the custom properties first, then in the
		/// built-in properties under the lowercased name. A name found in neither place produces no
		/// value.
		/// </summary>
		private static IEnumerable<Inline> ResolveDocProperty(Field docPropertyField)
		{
			FieldInfo info = FieldInfo.Parse(docPropertyField.GetInstructionText());
			CultureInfo cultureInfo = docPropertyField.CharacterFormat.Language;
			string defaultFormat = null;
			object obj;
			if (docPropertyField.Document.DocumentProperties.Custom.TryGetValue(info.Name, out obj))
			{
				// A formattable custom value with no format switch uses "d" for dates and "G" for
				// anything else. It is formatted in the current culture instead of the field's
				// language.
				if (string.IsNullOrEmpty(info.FormatString) && obj is IFormattable)
				{
					defaultFormat = ((obj is DateTime) ? "d" : "G");
					cultureInfo = CultureInfo.CurrentCulture;
				}
			}
			else
			{
				BuiltInDocumentProperty? buildInPropertyType = FieldResolver.GetBuildInPropertyType(info.Name.ToLowerInvariant());
				if (buildInPropertyType != null)
				{
					BuiltInDocumentProperty value = buildInPropertyType.GetValueOrDefault();
					if (FieldResolver.TryGetBuildInProperty(value, docPropertyField, out obj) && string.IsNullOrEmpty(info.FormatString) && obj is IFormattable)
					{
						// A built-in date defaults to "g", short date plus short time, whereas a
						// custom date property uses "d".
						defaultFormat = ((obj is DateTime) ? "g" : "G");
						cultureInfo = CultureInfo.CurrentCulture;
					}
				}
			}
			return FieldResolver.CreateText(docPropertyField, FieldInfo.GetFormattedValue(obj, info, cultureInfo, defaultFormat), info.PreserveFormatting);
		}

		/// <summary>
		/// Maps a lowercased name to a built-in property and returns null for any other name.
		/// ResolveNamedProperty also uses this table with the lowercased FieldType name. Each type
		/// it routes here (author, comments, keywords, lastsavedby, subject, title) has an entry,
		/// so its .Value call finds a value.
		/// </summary>
		private static BuiltInDocumentProperty? GetBuildInPropertyType(string name)
		{
			switch (name)
			{
				case "author": return BuiltInDocumentProperty.Author;
				case "category": return BuiltInDocumentProperty.Category;
				case "comments": return BuiltInDocumentProperty.Comments;
				case "company": return BuiltInDocumentProperty.Company;
				case "createtime": return BuiltInDocumentProperty.DateContentCreated;
				case "hyperlinkbase": return BuiltInDocumentProperty.HyperlinkBase;
				case "keywords": return BuiltInDocumentProperty.Keywords;
				case "lastprinted": return BuiltInDocumentProperty.DateLastPrinted;
				case "lastsavedby": return BuiltInDocumentProperty.LastSavedBy;
				case "lastsavedtime": return BuiltInDocumentProperty.DateLastSaved;
				case "manager": return BuiltInDocumentProperty.Manager;
				case "subject": return BuiltInDocumentProperty.Subject;
				case "title": return BuiltInDocumentProperty.Title;
				default: return null;
			}
		}

		/// <summary>
		/// Reads a built-in property as text. The three date properties are parsed with the
		/// invariant culture and assumed to be UTC, and come back as a DateTime. A date string that
		/// fails to parse breaks out of the switch and is reported as not found. Every other
		/// property is returned as its raw string.
		/// </summary>
		private static bool TryGetBuildInProperty(BuiltInDocumentProperty builtInProperty, Field field, out object value)
		{
			string text;
			if (field.Document.DocumentProperties.BuiltIn.TryGetValue(builtInProperty, out text))
			{
				switch (builtInProperty)
				{
					case BuiltInDocumentProperty.DateContentCreated:
					case BuiltInDocumentProperty.DateLastSaved:
					case BuiltInDocumentProperty.DateLastPrinted:
						{
							DateTime dateTime;
							if (DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, out dateTime))
							{
								value = dateTime;
								return true;
							}
							break;
						}
					default:
						value = text;
						return true;
				}
			}
			value = null;
			return false;
		}

		/// <summary>
		/// The last unnamed argument is taken as the variable name and looked up in the document
		/// variables. When no value comes back, CreateText keeps the field's stored result.
		/// </summary>
		private static IEnumerable<Inline> ResolveDocVariable(Field docVariableField)
		{
			string variableName = null;
			bool mergeFormat = false;
			foreach (FieldSwitch fieldSwitch in FieldSwitch.Parse(docVariableField.GetInstructionText()))
			{
				switch (fieldSwitch.FieldSwitchType)
				{
					case FieldSwitchType.None:
						variableName = fieldSwitch.FieldArgument;
						break;
					case FieldSwitchType.General:
						if (string.Equals(fieldSwitch.FieldArgument, "MERGEFORMAT", StringComparison.OrdinalIgnoreCase))
						{
							mergeFormat = true;
						}
						break;
				}
			}
			string variableValue;
			docVariableField.Document.Variables.TryGetValue(variableName, out variableValue);
			return FieldResolver.CreateText(docVariableField, variableValue, mergeFormat);
		}

		/// <summary>
		/// Handles fields named after a built-in property, such as Author or Title. It maps the
		/// field type name to that property and formats the value with no default format.
		/// </summary>
		private static IEnumerable<Inline> ResolveNamedProperty(Field namedField)
		{
			BuiltInDocumentProperty value = FieldResolver.GetBuildInPropertyType(namedField.FieldType.ToString().ToLowerInvariant()).Value;
			FieldInfo info = FieldInfo.Parse(namedField.GetInstructionText());
			string fieldResult = null;
			object o;
			if (FieldResolver.TryGetBuildInProperty(value, namedField, out o))
			{
				fieldResult = FieldInfo.GetFormattedValue(o, info, namedField.CharacterFormat.Language, null);
			}
			return FieldResolver.CreateText(namedField, fieldResult, FieldResolver.HasMergeFormatSwitch(namedField));
		}

		/// <summary>
		/// Shows the check box as one character run in MS Gothic with bold and italic turned off.
		/// The size comes from the form data when set, otherwise from the field's own size. A
		/// missing FormData, or one that is not check box data, counts as unchecked.
		/// </summary>
		private static IEnumerable<Inline> ResolveFormCheckBoxField(Field formCheckBox)
		{
			FormCheckBoxData data = ((formCheckBox.FormData != null) ? (formCheckBox.FormData as FormCheckBoxData) : null);
			bool checkedState = data != null && data.ValueOrDefault;
			// The field's format is cloned, so these changes leave the field itself untouched.
			CharacterFormat characterFormat = formCheckBox.CharacterFormat.Clone();
			characterFormat.FontName = "MS Gothic";
			characterFormat.Bold = (characterFormat.Italic = false);
			CharacterFormat characterFormat2 = characterFormat;
			double? num = ((data != null) ? data.Size : null);
			characterFormat2.Size = ((num != null) ? num.GetValueOrDefault() : characterFormat.Size);
			yield return new Run(formCheckBox.Document, checkedState ? "☒" : "☐")
			{
				CharacterFormat = characterFormat
			};
		}

		/// <summary>
		/// Shows the drop-down's current value as text, or five en space characters when it has no
		/// value. A field without form data yields nothing.
		/// </summary>
		private static IEnumerable<Inline> ResolveFormDropDown(Field formDropDown)
		{
			if (formDropDown.FormData != null)
			{
				string text = ((formDropDown.FormData.ValueOrDefault != null) ? formDropDown.FormData.ValueOrDefault.ToString() : new string('\u2002', 5));
				yield return new Run(formDropDown.Document, text)
				{
					CharacterFormat = formDropDown.CharacterFormat.Clone()
				};
			}
		}

		/// <summary>
		/// Reads the character code from the unnamed argument, in hex when prefixed by 0x (0x41
		/// gives 65) or in decimal otherwise. It also reads \s for size, \f for font and \*
		/// MERGEFORMAT. A code that fails to parse stays -1, and then nothing is yielded.
		/// </summary>
		private static IEnumerable<Inline> ResolveSymbolField(Field symbolField)
		{
			int characterInt = -1;
			int symbolSize = -1;
			string fontName = null;
			bool mergeFormat = false;
			foreach (FieldSwitch fieldSwitch in FieldSwitch.Parse(symbolField.GetInstructionText()))
			{
				string fieldSwitchCharacter = fieldSwitch.FieldSwitchCharacter;
				switch (fieldSwitchCharacter)
				{
					case "":
						if (fieldSwitch.FieldArgument.StartsWith("0x", StringComparison.OrdinalIgnoreCase))
						{
							if (!int.TryParse(fieldSwitch.FieldArgument.Substring(2), NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo, out characterInt))
							{
								characterInt = -1;
							}
						}
						else if (!int.TryParse(fieldSwitch.FieldArgument, NumberStyles.Integer, NumberFormatInfo.InvariantInfo, out characterInt))
						{
							characterInt = -1;
						}
						break;
					case "s":
						if (!int.TryParse(fieldSwitch.FieldArgument, NumberStyles.Integer, NumberFormatInfo.InvariantInfo, out symbolSize))
						{
							symbolSize = -1;
						}
						break;
					case "f":
						fontName = fieldSwitch.FieldArgument;
						break;
					default:
						if (fieldSwitchCharacter == "*")
						{
							if (string.Equals(fieldSwitch.FieldArgument, "MERGEFORMAT", StringComparison.OrdinalIgnoreCase))
							{
								mergeFormat = true;
							}
						}
						break;
				}
			}
			// A size of zero or below, or an empty font name, leaves the inherited format
			// unchanged.
			if (characterInt >= 0)
			{
				CharacterFormat characterFormat = FieldResolver.GetCharacterFormatting(symbolField, mergeFormat).Clone();
				if (symbolSize > 0)
				{
					characterFormat.Size = (double)symbolSize;
				}
				if (!string.IsNullOrEmpty(fontName))
				{
					characterFormat.FontName = fontName;
				}
				// The code is offset by 61440 before the cast to char only when the font name is
				// exactly Wingdings. Every other font keeps the parsed code.
				if (characterFormat.FontName == "Wingdings")
				{
					characterInt += 61440;
				}
				yield return new Run(symbolField.Document, new string((char)characterInt, 1))
				{
					CharacterFormat = characterFormat,
					ParentCollection = symbolField.ResultInlines
				};
			}
		}

		/// <summary>
		/// With \p the result is the document's full file path; without it, only the file name from
		/// Path.GetFileName. A document with no file path falls back to the stored result.
		/// </summary>
		private static IEnumerable<Inline> ResolveFileName(Field fileNameField)
		{
			bool mergeFormat = false;
			bool pathNamesOnly = false;
			foreach (FieldSwitch fieldSwitch in FieldSwitch.Parse(fileNameField.GetInstructionText()))
			{
				FieldSwitchType fieldSwitchType = fieldSwitch.FieldSwitchType;
				if (fieldSwitchType != FieldSwitchType.General)
				{
					if (fieldSwitchType == FieldSwitchType.FieldSpecific)
					{
						if (fieldSwitch.FieldSwitchCharacter == "p")
						{
							pathNamesOnly = true;
						}
					}
				}
				else if (string.Equals(fieldSwitch.FieldArgument, "MERGEFORMAT", StringComparison.OrdinalIgnoreCase))
				{
					mergeFormat = true;
				}
			}
			string filePath = fileNameField.Document.FilePath;
			return FieldResolver.CreateText(fileNameField, (filePath == null) ? null : (pathNamesOnly ? filePath : Path.GetFileName(filePath)), mergeFormat);
		}

		/// <summary>
		/// Displays everything after the first space of the trimmed instruction, so "Go Press here"
		/// gives "Press here". With no space the result is an empty string, which makes CreateText
		/// fall back to the stored result.
		/// </summary>
		private static IEnumerable<Inline> ResolveMacroButton(Field macroButtonField)
		{
			string text = macroButtonField.GetInstructionText().Trim();
			int num = text.IndexOf(' ');
			return FieldResolver.CreateText(macroButtonField, (num > 0) ? text.Substring(num + 1) : string.Empty, FieldResolver.HasMergeFormatSwitch(macroButtonField));
		}

		/// <summary>
		/// Loads the picture named by the field, resolved against the mail merge picture base path.
		/// When nothing can be loaded, nothing is yielded.
		/// </summary>
		private static IEnumerable<Inline> ResolveIncludePicture(Field includePictureField)
		{
			string pictureFileName;
			Picture picture = FieldResolver.ResolvePictureFromIncludePictureField(includePictureField, includePictureField.Document.MailMerge.PictureBasePath, out pictureFileName);
			if (picture == null)
			{
				yield break;
			}
			yield return picture;
		}

		/// <summary>
		/// Evaluation of If and Compare fields is delegated to ConditionalFieldResolver.
		/// </summary>
		private static IEnumerable<Inline> ResolveIf(Field field)
		{
			return new ConditionalFieldResolver(field).ResolveIf();
		}

		private static IEnumerable<Inline> ResolveCompare(Field field)
		{
			return new ConditionalFieldResolver(field).ResolveCompare();
		}

		/// <summary>
		/// Evaluates a formula field. Text before a \# switch is the expression; text after it,
		/// with one pair of surrounding double quotes removed, is the numeric format. For example,
		/// A1+B1 \# "0.00" gives expression A1+B1 and format 0.00. Without \# the format is G14.
		/// </summary>
		private static IEnumerable<Inline> ResolveFormula(Field field)
		{
			string text = field.GetInstructionText();
			string expression = text;
			string formatString = "G14";
			int formatSwitchIndex = text.IndexOf("\\#");
			if (formatSwitchIndex >= 0)
			{
				expression = text.Substring(0, formatSwitchIndex).Trim();
				formatString = text.Substring(formatSwitchIndex + 2).Trim();
				if (formatString.StartsWith("\"") && formatString.EndsWith("\""))
				{
					formatString = formatString.Substring(1, formatString.Length - 2);
				}
			}
			// Walks up the parents to the nearest enclosing table cell, which becomes the
			// expression context's formula cell. Outside a table it is null.
			Element element = field.Parent;
			while (element != null && !(element is TableCell))
			{
				element = element.Parent;
			}
			DocumentExpressionContext documentExpressionContext = new DocumentExpressionContext(field.Document)
			{
				FormulaCell = element as TableCell
			};
			bool result;
			object obj;
			try
			{
				// An "=" is prefixed before parsing. A null parse or evaluation result, or any
				// exception, leads to an empty result list below.
				double? value = documentExpressionContext.Parser.Parse("=" + expression, documentExpressionContext)?.EvaluateAsDouble(documentExpressionContext);
				result = value != null;
				// The number is formatted in the current culture, then passed through
				// GetFormattedValue with the field's info and the result format's language.
				obj = value.GetValueOrDefault().ToString(formatString, CultureInfo.CurrentCulture);
			}
			catch
			{
				result = false;
				obj = "!Syntax Error";
			}
			CharacterFormat resultFormat = field.GetResultFormat();
			string formattedValue = result ? FieldInfo.GetFormattedValue(obj, field.Info, resultFormat.Language, null) : null;
			IEnumerable<Inline> result2;
			if (formattedValue == null)
			{
				result2 = new List<Inline>();
			}
			else
			{
				result2 = Run.EscapeSpecialCharacters(field.Document, formattedValue, resultFormat);
			}
			return result2;
		}

		/// <summary>
		/// Assigns a value to a bookmark. The bookmark's existing start and end markers are removed
		/// from their collections. A new start, a run holding the value and a new end are returned,
		/// so the bookmark ends up around the field's output. Without a bookmark name, the stored
		/// result inlines are returned as they are.
		/// </summary>
		private static IEnumerable<Inline> ResolveSet(Field field)
		{
			SetFieldInfo setFieldInfo = SetFieldInfo.Parse(field.GetInstructionText());
			if (string.IsNullOrEmpty((setFieldInfo != null) ? setFieldInfo.BookmarkName : null))
			{
				return field.ResultInlines;
			}
			// These removals change the document as soon as this handler runs, before the returned
			// list is placed anywhere.
			Bookmark bookmark = field.Document.Bookmarks[setFieldInfo.BookmarkName];
			if (((bookmark != null) ? bookmark.Start : null) != null)
			{
				InlineCollection parentCollection = bookmark.Start.ParentCollection;
				if (parentCollection != null)
				{
					parentCollection.Remove(bookmark.Start);
				}
			}
			if (((bookmark != null) ? bookmark.End : null) != null)
			{
				InlineCollection parentCollection2 = bookmark.End.ParentCollection;
				if (parentCollection2 != null)
				{
					parentCollection2.Remove(bookmark.End);
				}
			}
			return new List<Inline>
			{
				new BookmarkStart(field.Parent.Document, setFieldInfo.BookmarkName),
				new Run(field.Document, setFieldInfo.Value),
				new BookmarkEnd(field.Parent.Document, setFieldInfo.BookmarkName)
			};
		}

		/// <summary>
		/// Builds a DisplayBarcode field from a merge barcode field and its merged data. The data
		/// is quoted and followed by every switch of the original instruction except the first
		/// parsed one, and the new field has no result inlines. Null data returns null.
		/// </summary>
		public static Field ResolveDisplayBarcodeFromMergeBarcodeField(Field field, string data)
		{
			if (data == null)
			{
				return null;
			}
			string instructionText = string.Concat(new string[]
			{
				"\"",
				data,
				"\" ",
				string.Join(" ", (from fieldSwitch in FieldSwitch.Parse(field.GetInstructionText()).Skip(1)
								  select fieldSwitch.ToString()).ToArray<string>())
			});
			return new Field(field.Document, FieldType.DisplayBarcode, instructionText, new Inline[0]);
		}

		/// <summary>
		/// The first unnamed argument is taken as the picture path. When it is empty, or no file
		/// exists at it once resolved against pictureBasePath, a clone of the first stored result
		/// picture is returned, or null if there is none.
		/// </summary>
		public static Picture ResolvePictureFromIncludePictureField(Field field, string pictureBasePath, out string picturePath)
		{
			picturePath = (from fieldSwitch in FieldSwitch.Parse(field.GetInstructionText())
						   where fieldSwitch.FieldSwitchType == FieldSwitchType.None
						   select fieldSwitch).FirstOrDefault<FieldSwitch>().FieldArgument;
			if (string.IsNullOrEmpty(picturePath) || !File.Exists(PictureData.GetFullExternalPath(picturePath, pictureBasePath)))
			{
				return FieldResolver.GetFirstPicture(field.ResultInlines)?.Clone();
			}
			return FieldResolver.ResolvePictureFromField(field, picturePath, pictureBasePath, false);
		}

		/// <summary>
		/// Accepts a path string, a Stream or a byte array as value, and returns null for anything
		/// else. The switches \d, \x and \y request keeping the aspect ratio, horizontal resizing
		/// and vertical resizing.
		/// </summary>
		public static Picture ResolvePictureFromField(Field field, object value, string pictureBasePath, bool preserveTag)
		{
			string picturePath;
			Stream stream;
			FieldResolver.GetPicturePathOrStream(value, out picturePath, out stream);
			if (string.IsNullOrEmpty(picturePath) && stream == null)
			{
				return null;
			}
			bool keepAspectRatio = false;
			bool resizeVertically = false;
			bool resizeHorizontally = false;
			foreach (FieldSwitch fieldSwitch in FieldSwitch.Parse(field.GetInstructionText()))
			{
				FieldSwitchType fieldSwitchType = fieldSwitch.FieldSwitchType;
				if (fieldSwitchType == FieldSwitchType.FieldSpecific)
				{
					string fieldSwitchCharacter = fieldSwitch.FieldSwitchCharacter;
					switch (fieldSwitchCharacter)
					{
						// Only "y" breaks out of the switch to reach the assignment below. Every
						// other case continues the loop directly.
						case "d":
							keepAspectRatio = true;
							continue;
						case "x":
							resizeHorizontally = true;
							continue;
						case "y":
							break;
						default:
							continue;
					}
					resizeVertically = true;
				}
			}
			Shape picturePlaceholder = FieldResolver.GetPicturePlaceholder(field.ResultInlines);
			// Decides the final size. With a placeholder and no resize switch, the placeholder's
			// size is kept. With a placeholder and a resize switch, ResizePicture fits the image's
			// size to it. With no placeholder, the image's own size is used.
			bool flag = resizeHorizontally | resizeVertically || picturePlaceholder == null;
			Tuple<PictureData, Size> tuple = PictureData.Create(stream, picturePath, keepAspectRatio, pictureBasePath, flag, false, null);
			Size size = flag ? ((picturePlaceholder != null) ? FieldResolver.ResizePicture(tuple.Item2, picturePlaceholder.Layout.Size, resizeHorizontally, resizeVertically) : tuple.Item2) : picturePlaceholder.Layout.Size;
			return FieldResolver.CreatePicture(picturePlaceholder, field.Document, tuple.Item1, size, preserveTag);
		}

		/// <summary>
		/// Prefers the first picture in the stored result as the placeholder, and otherwise takes
		/// the first shape or text box.
		/// </summary>
		private static Shape GetPicturePlaceholder(InlineCollection fieldResultInlines)
		{
			Inline placeholder = fieldResultInlines.FirstOrDefault((Inline inline) => inline.ElementType == ElementType.Picture);
			if (placeholder == null)
			{
				placeholder = fieldResultInlines.FirstOrDefault((Inline inline) => inline.ElementType == ElementType.Shape || inline.ElementType == ElementType.TextBox);
			}
			return (Shape)placeholder;
		}

		private static Picture GetFirstPicture(InlineCollection fieldResultInlines)
		{
			return (Picture)fieldResultInlines.FirstOrDefault((Inline inline) => inline.ElementType == ElementType.Picture);
		}

		/// <summary>
		/// A string is treated as a path. Otherwise a Stream is used as it is, and a byte array is
		/// wrapped in a new MemoryStream. Any other value leaves both outputs null.
		/// </summary>
		private static void GetPicturePathOrStream(object value, out string picturePath, out Stream pictureStream)
		{
			picturePath = (value as string);
			if (picturePath == null)
			{
				pictureStream = (value as Stream);
				if (pictureStream == null)
				{
					byte[] array = value as byte[];
					if (array != null)
					{
						pictureStream = new MemoryStream(array);
					}
				}
			}
			else
			{
				pictureStream = null;
			}
		}

		/// <summary>
		/// With both \x and \y, the image keeps its aspect ratio and fits inside the placeholder at
		/// the smaller scale. For example, a 200x100 source in a 100x100 placeholder gives scales
		/// 0.5 and 1, so the result is 100x50. With only \x the height matches the placeholder and
		/// the width scales along; with only \y the width matches and the height scales. Equal
		/// scales, or neither flag, return the placeholder size.
		/// </summary>
		private static Size ResizePicture(Size sourceSize, Size placeholderSize, bool resizeHorizontally, bool resizeVertically)
		{
			if (resizeHorizontally && resizeVertically)
			{
				double widthScale = placeholderSize.Width / sourceSize.Width;
				double heightScale = placeholderSize.Height / sourceSize.Height;
				if (widthScale < heightScale)
				{
					return new Size(placeholderSize.Width, sourceSize.Height * widthScale);
				}
				if (heightScale < widthScale)
				{
					return new Size(sourceSize.Width * heightScale, placeholderSize.Height);
				}
				return placeholderSize;
			}
			else
			{
				if (resizeHorizontally)
				{
					return new Size(sourceSize.Width * (placeholderSize.Height / sourceSize.Height), placeholderSize.Height);
				}
				if (resizeVertically)
				{
					return new Size(placeholderSize.Width, sourceSize.Height * (placeholderSize.Width / sourceSize.Width));
				}
				return placeholderSize;
			}
		}

		/// <summary>
		/// A picture placeholder is cloned and given the new data and size. Any other shape
		/// placeholder becomes a new picture that copies its layout, shape type, adjust values,
		/// fill and outline, or their fallbacks. With no placeholder, a plain picture of the given
		/// size is made.
		/// </summary>
		private static Picture CreatePicture(Shape placeholder, DocumentModel document, PictureData pictureData, Size size, bool preserveTag)
		{
			Picture result = null;
			Picture picture = placeholder as Picture;
			if (picture != null)
			{
				result = picture.Clone();
				result.data = pictureData;
				result.Layout.Size = size;
				// In both placeholder branches the result carries the placeholder's tag only when
				// preserveTag is set.
				if (!preserveTag)
				{
					result.Tag = null;
				}
				return result;
			}
			if (placeholder != null)
			{
				Shape shape = placeholder;
				result = new Picture(document, pictureData, shape.Layout.Clone(), shape.ShapeType)
				{
					AdjustValues = new Dictionary<string, double>(shape.AdjustValues)
				};
				if (shape.HasFill)
				{
					result.Fill = shape.Fill.Clone();
				}
				else if (shape.FallbackFill != null)
				{
					result.FallbackFill = shape.FallbackFill.Clone();
				}
				if (shape.HasOutline)
				{
					result.Outline = shape.Outline.Clone();
				}
				else if (shape.FallbackOutline != null)
				{
					result.FallbackOutline = shape.FallbackOutline.Clone();
				}
				result.Layout.Size = size;
				if (preserveTag)
				{
					result.Tag = shape.Tag;
				}
				return result;
			}
			return new Picture(document, pictureData, size);
		}

		/// <summary>
		/// A null or empty value falls back to the field's stored result through DefaultResolver.
		/// Otherwise Run.EscapeSpecialCharacters splits the value into inlines using the field's
		/// result formatting. Each inline gets the field's result collection as its
		/// ParentCollection.
		/// </summary>
		private static IEnumerable<Inline> CreateText(Field field, string value, bool mergeFormat)
		{
			if (string.IsNullOrEmpty(value))
			{
				foreach (Inline inline in FieldResolver.DefaultResolver(field))
				{
					yield return inline;
				}
			}
			else
			{
				foreach (Inline inline2 in Run.EscapeSpecialCharacters(field.Document, value, FieldResolver.GetCharacterFormatting(field, mergeFormat)))
				{
					inline2.ParentCollection = field.ResultInlines;
					yield return inline2;
				}
			}
		}

		/// <summary>
		/// Renders a barcode or QR code into a PNG picture, and yields nothing when WPF cannot be
		/// used. A paginator for the document supplies the converter and the shared formatted text.
		/// A renderer then formats the converted barcode field, and its drawing is looked up among
		/// the floating drawings of page 1. The drawing is moved to the origin and saved as a PNG
		/// sized in points from its bounds.
		/// </summary>
		private static IEnumerable<Inline> ResolveDisplayBarcode(Field field)
		{
			if (!WpfInterop.CanUseWpf)
			{
				yield break;
			}
			External.Rendering.DocumentObjectModel.Shapes.DrawingObject drawingObject;
			using (FormattedText formattedText = new FormattedText())
			{
				RalsaLin.Drawing.Legacy.TypefaceCache typefaceCache = new RalsaLin.Drawing.Legacy.TypefaceCache(FontSettings.FontsBaseUri, null, null, null);
				DocumentModelPaginator paginator = field.Document.GetPaginator(null, new DocumentProgressTracker(null, field.Document, null, 0), formattedText, false);
				RalsaLin.Document.Rendering.DocumentConverter converter = RalsaLin.Pagination.Extensions.GetContext<RalsaLin.Document.Rendering.DocumentConverter>(paginator);
				External.Rendering.DocumentRenderer renderer = new External.Rendering.DocumentRenderer(converter.ConvertBarcodeField(field, out drawingObject), typefaceCache, converter.ImageMaxSizeCache, null, null);
				using (External.Rendering.DocumentRenderer.FormattedTextDisposer formattedTextDisposer = renderer.SetFormattedText(RalsaLin.Pagination.Extensions.GetContext<External.Rendering.DocumentRenderer>(paginator).FormattedText))
				{
					// The shared formatted text is attached only while Format runs and is detached
					// from the renderer afterwards.
					renderer.Format();
				}
				renderer.FormattedText = null;
				External.Rendering.Shapes.FormattedDrawingObject formattedDrawingObject = ((External.Rendering.Shapes.IFloatingDrawingsContainer)renderer.FormattedDocument.GetPageInfo(1)).FloatingDrawings.Find((External.Rendering.Shapes.FormattedDrawingObject fdo) => fdo.Drawing == drawingObject);
				formattedDrawingObject.BoundsTopLeft = default(RalsaLin.Drawing.Point);
				External.Rendering.Shapes.FormattedBarcode formattedBarcode = formattedDrawingObject as External.Rendering.Shapes.FormattedBarcode;
				// A drawing that is not a FormattedBarcode is cast to FormattedQRCode to read its
				// bounds.
				RalsaLin.Drawing.Rect bounds = (formattedBarcode != null) ? formattedBarcode.Bounds : ((External.Rendering.Shapes.FormattedQRCode)formattedDrawingObject).Bounds;
				// The converter and renderer are passed to FormattedDrawingElement keyed by their
				// types.
				Dictionary<Type, object> objectHashtable = new Dictionary<Type, object>
				{
					{
						typeof(RalsaLin.Document.Rendering.DocumentConverter),
						converter
					},
					{
						typeof(External.Rendering.DocumentRenderer),
						renderer
					}
				};
				Size size = new Size((double)bounds.Width, (double)bounds.Height, LengthUnit.Point);
				FormattedDrawingElement formattedDrawingElement = new FormattedDrawingElement(new RalsaLin.Document.Drawing.Shape(field.Document, RalsaLin.Document.Drawing.ShapeType.Rectangle, new InlineLayout(size)), new External.Rendering.Shapes.FormattedDrawingObjectRenderer(formattedDrawingObject, renderer.FormattedDocument.GetFieldInfos(1), renderer, new RalsaLin.Drawing.Size(bounds.Width, bounds.Height)), objectHashtable);
				MemoryStream stream = new MemoryStream();
				formattedDrawingElement.Save(stream, new ImageSaveOptions(ImageSaveFormat.Png));
				// The stream is rewound so the Picture reads the PNG from its first byte.
				stream.Position = 0L;
				Picture picture = new Picture(field.Document, stream, PictureFormat.Png, new InlineLayout(size));
				yield return picture;
			}
		}
	}
}
