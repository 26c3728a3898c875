using System;
using System.Globalization;
using System.Text.RegularExpressions;
using RalsaLin.Document.MailMerging;

namespace RalsaLin.Document.Fields
{

	/// <summary>
	/// Represents additional information about a field, such as format switches
	/// and the switch argument.
	/// </summary>
	sealed class FieldInfo
	{
		/// <summary>
		/// Gets the name of the field.
		/// </summary>
		public string Name
		{
			get { return name; }
		}

		/// <summary>
		/// Gets the general formatting associated with the field.
		/// </summary>
		public GeneralFieldFormat Format
		{
			get { return format; }
		}

		/// <summary>
		/// Gets the text to display before a field (B switch).
		/// </summary>
		public string TextBefore
		{
			get { return textBefore; }
		}

		/// <summary>
		/// Gets the text to display after a field (F switch).
		/// </summary>
		public string TextAfter
		{
			get { return textAfter; }
		}

		/// <summary>
		/// Indicates whether or not formatting is to be preserved in the presence
		/// of field updates (MERGEFORMAT switch).
		/// </summary>
		public bool PreserveFormatting
		{
			get { return preserveFormatting; }
		}

		public string FormatString
		{
			get { return formatString; }
		}

		/// <summary>
		/// Creates a new instance of the FieldInfo class.
		/// </summary>
		/// <param name="name">
		/// The name of the field being evaluated.
		/// </param>
		/// <param name="format">
		/// The format of the resulting text.
		/// </param>
		/// <param name="textBefore">
		/// The text to display before the evaluated field (B switch).
		/// </param>
		/// <param name="textAfter">
		/// The text to display after the evaluated field (F switch).
		/// </param>
		/// <param name="preserveFormatting">
		/// Indicates whether or not formatting is to be preserved in the presence
		/// of field updates (MERGEFORMAT switch).
		/// </param>
		/// <param name="formatString">
		/// The string used to format the output (numeric or date-time switch).
		/// </param>
		private FieldInfo(string name, GeneralFieldFormat format, string textBefore, string textAfter, bool preserveFormatting, string formatString)
		{
			// Null name and texts are stored as empty strings so callers can concatenate them
			// directly; formatString may stay null to mean that no picture was given.
			this.name = name ?? String.Empty;
			this.format = format;
			this.textBefore = textBefore ?? String.Empty;
			this.textAfter = textAfter ?? String.Empty;
			this.preserveFormatting = preserveFormatting;
			this.formatString = formatString;
		}

		/// <summary>
		/// Parses a field instruction code to produce a corresponding FieldInfo object.
		/// </summary>
		/// <param name="instructionText">
		/// The text of the fields instruction code.
		/// </param>
		/// <returns>
		/// A FieldInfo object describing the field.
		/// </returns>
		public static FieldInfo Parse(string instructionText)
		{
			string name = String.Empty;
			string textBefore = String.Empty;
			string textAfter = String.Empty;
			string formatString = null;
			GeneralFieldFormat format = GeneralFieldFormat.None;
			bool preserveFormatting = false;
			bool processedName = false;
			foreach (FieldSwitch switchInfo in FieldSwitch.Parse(instructionText))
			{
				switch (switchInfo.FieldSwitchType)
				{
					case FieldSwitchType.None:
						// Only the first plain argument becomes the name; later plain arguments
						// are ignored.
						if (!processedName)
						{
							name = switchInfo.FieldArgument;
							processedName = true;
						}
						break;
					case FieldSwitchType.General:
						// Unrecognised general switches are skipped; when several case switches
						// appear, the last one wins.
						switch (switchInfo.FieldArgument.ToUpperInvariant())
						{
							case "MERGEFORMAT": preserveFormatting = true; break;
							case "UPPER": format = GeneralFieldFormat.Uppercase; break;
							case "LOWER": format = GeneralFieldFormat.Lowercase; break;
							case "FIRSTCAP": format = GeneralFieldFormat.FirstCapital; break;
							case "CAPS": format = GeneralFieldFormat.TitleCase; break;
							default: break;
						}
						break;
					// A numeric picture is passed through unchanged, and a later numeric or date
					// switch replaces an earlier one.
					case FieldSwitchType.Numeric:
						formatString = switchInfo.FieldArgument;
						break;
					case FieldSwitchType.DateTime:
						// Maps the switch's picture to a .NET custom date format: "am/pm" becomes
						// the "tt" designator, and D, Y and S are lowered because .NET reads only
						// lowercase d, y and s for day, year and second. M and H keep their case,
						// since case already separates month from minute and 24-hour from 12-hour
						// time.
						formatString = Regex.Replace(switchInfo.FieldArgument, "am/pm", "tt", RegexOptions.IgnoreCase | RegexOptions.CultureInvariant).Replace('D', 'd').Replace('Y', 'y').Replace('S', 's');
						// Everything from the first double quote on is dropped, so any literal
						// text after a quote in the picture does not reach the format string.
						int quoteIndex = formatString.IndexOf('"');
						if (quoteIndex >= 0)
							formatString = formatString.Substring(0, quoteIndex);
						// A single-character string such as "d" would be taken as a .NET standard
						// format; the '%' prefix forces the custom meaning, so "d" becomes "%d"
						// (day of month).
						if (formatString.Length == 1)
							formatString = '%' + formatString;
						break;
					case FieldSwitchType.FieldSpecific:
						switch (switchInfo.FieldSwitchCharacter.ToUpperInvariant())
						{
							case "B": textBefore = switchInfo.FieldArgument; break;
							case "F": textAfter = switchInfo.FieldArgument; break;
							default:
								// We don't care about the other switches.
								break;
						}
						break;
				}
			}
			return new FieldInfo(name, format, textBefore, textAfter, preserveFormatting, formatString);
		}

		static readonly Regex wordRegex = new Regex(@"\w+", RegexOptions.CultureInvariant | RegexOptions.Compiled);

		public static string GetFormattedValue(object value, FieldInfo info, CultureInfo culture, string defaultFormatString = null)
		{
			string result = null;
			if (info != null)
			{
				// A picture from the field takes precedence over the caller's default format.
				string formatString = info.FormatString ?? defaultFormatString;
				if (!String.IsNullOrEmpty(formatString))
				{
					IFormattable formattable = value as IFormattable;
					if (formattable != null)
						result = formattable.ToString(formatString, culture);
					else
						result = Convert.ToString(value, culture);
				}
				else
				{
					result = Convert.ToString(value, culture);
				}

				// An empty or null result gets no before or after text, so an empty field stays
				// empty.
				if (!String.IsNullOrEmpty(result))
				{
					result = info.TextBefore + result + info.TextAfter;

					// Casing is applied after the before and after text is added, so that text is
					// recast too; with FIRSTCAP only the first character of TextBefore is
					// capitalised and the rest is lowered.
					switch (info.Format)
					{
						case GeneralFieldFormat.Lowercase:
							result = result.ToLower(culture);
							break;
						case GeneralFieldFormat.Uppercase:
							result = result.ToUpper(culture);
							break;
						case GeneralFieldFormat.FirstCapital:
							if (result.Length > 0)
								result = Char.ToUpper(result[0], culture) + result.Substring(1).ToLower(culture);
							else
								result = String.Empty;
							break;
						case GeneralFieldFormat.TitleCase:
							// Each run of word characters gets an uppercase first letter and
							// lowercase rest, so "o'neil-SMITH" becomes "O'Neil-Smith".
							result = wordRegex.Replace(result, match =>
								Char.ToUpper(match.Value[0], culture) + match.Value.Substring(1).ToLower(culture));
							break;
						default:
							break;
					}
				}
			}
			else
			{
				// Without field information the value is converted with the culture only.
				result = Convert.ToString(value, culture);
			}
			return result;
		}

		#region Private data members.

		readonly string name;
		readonly GeneralFieldFormat format;
		readonly string textBefore;
		readonly string textAfter;
		readonly bool preserveFormatting;
		readonly string formatString;
		#endregion
	}
}
