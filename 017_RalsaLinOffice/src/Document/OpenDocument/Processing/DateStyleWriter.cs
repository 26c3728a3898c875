/*
 * Writes a field's date/time format picture as an OpenDocument number:date-style element. The
 * public WriteDateStyle takes the picture from the field's DateTime switch, or uses a fixed
 * "M/d/yyyy" for three document properties. It resolves one calendar, writes the element, records
 * the style name in context.FieldStyleNames and returns true only when it wrote something.
 * ParseAndWriteDateStyle scans the picture character by character. It groups runs of one date
 * letter into tokens, which ParseAndWriteElement maps to number:year, month, day, day-of-week,
 * hours, minutes or seconds. Text between tokens goes to number:text, and an "AM/PM" run becomes
 * number:am-pm.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.OpenDocument.Styles;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	internal static class DateStyleWriter
	{
		/// <summary>
		/// Requires a non-empty format, since format[0] is read unguarded; both callers check for
		/// empty first. Trace of "M/d/yyyy": element "M", text "/", element "d", text "/", then
		/// "yyyy" is flushed as an element after the loop.
		/// </summary>
		private static void ParseAndWriteDateStyle(OdtXmlTextWriter writer, String format, String calendar)
		{
			String value = format[0].ToString();

			for (Int32 index = 1; index < format.Length; index++)
			{
				Char character = format[index];

				// Value is null only right after an AM/PM match, so the next character starts a
				// fresh token.
				if (String.IsNullOrEmpty(value))
				{
					value = character.ToString();
					continue;
				}

				Char prefixCharacter = value[0];

				switch (prefixCharacter)
				{
					case 'H':
					case 'M':
					case 'd':
					case 'h':
					case 'm':
					case 's':
					case 'y':
						// A different character ends the current letter run and starts a new
						// token. The same character extends it, e.g. "yy" grows to "yyyy".
						if (prefixCharacter != character)
						{
							ParseAndWriteElement(writer, value, calendar);
							value = character.ToString();
							continue;
						}

						value += character;
						continue;

					case 'A':
					case 'a':
						// Checks the five characters from the 'A' or 'a' when the format has that
						// many left.
						if (index - 1 + "AM/PM".Length <= format.Length && (format.Substring(index - 1, "AM/PM".Length).ToUpperInvariant()) == "AM/PM")
						{
							WriteElement(writer, "number:am-pm");

							// With index on the character after the 'A', adding 3 plus the loop's
							// own increment moves past the remaining "M/PM", so five characters
							// are consumed in total.
							index += "AM/PM".Length - 2;
							value = null;
							continue;
						}

						break;
				}

				switch (character)
				{
					case 'H':
					case 'M':
					case 'd':
					case 'h':
					case 'm':
					case 's':
					case 'y':
						// A date letter ends the literal text gathered so far, which is written
						// before the new token starts.
						WriteText(writer, value);
						value = character.ToString();
						continue;

					case 'A':
					case 'a':
						// An 'A' or 'a' that follows text flushes that text, so the next pass can
						// test for "AM/PM" starting at that letter.
						if (prefixCharacter != 'a' && prefixCharacter != 'A')
						{
							WriteText(writer, value);
							value = character.ToString();
							continue;
						}

						break;
				}

				value += character.ToString();
			}

			if (!String.IsNullOrEmpty(value))
			{
				ParseAndWriteElement(writer, value, calendar);
			}
		}

		private static void ParseAndWriteElement(OdtXmlTextWriter writer, String format, String calendar)
		{
			Char character = format[0];

			switch (character)
			{
				case 'y':
					WriteElement(writer, "number:year", OdtConversionExtensions.FromYear(format), calendar);
					return;

				case 'M':
					// One or two 'M' give a numeric month. Three or more, e.g. "MMM", give a month
					// written with number:textual="true".
					if (format.Length <= 2)
					{
						WriteElement(writer, "number:month", OdtConversionExtensions.FromMonth(format), calendar);
						return;
					}

					WriteElement(writer, "number:month", OdtConversionExtensions.FromMonthTextual(format), calendar, "true");
					return;

				case 'd':
					// One or two 'd' give the day of the month. Three or more, e.g. "dddd", give
					// the day of the week.
					if (format.Length <= 2)
					{
						WriteElement(writer, "number:day", OdtConversionExtensions.FromDay(format), calendar);
						return;
					}

					WriteElement(writer, "number:day-of-week", OdtConversionExtensions.FromDayOfWeek(format), calendar);
					return;

				// Both hour letters map to the same element, and hours, minutes and seconds are
				// written without a calendar.
				case 'H':
				case 'h':
					WriteElement(writer, "number:hours", OdtConversionExtensions.FromHour(format));
					return;

				case 'm':
					WriteElement(writer, "number:minutes", OdtConversionExtensions.FromMinute(format));
					return;

				case 's':
					WriteElement(writer, "number:seconds", OdtConversionExtensions.FromSecond(format));
					return;

				case 'A':
				case 'a':
					if (format == "am/pm")
					{
						WriteElement(writer, "number:am-pm");
					}

					return;

				default:
					WriteText(writer, format);
					return;
			}
		}

		private static void WriteDateStyle(OdtXmlTextWriter writer, String styleName, String format, String calendar, String language)
		{
			writer.StartElement("number:date-style").WithAttribute("style:name", styleName);

			// Language and country are written only for exactly two parts: "en-US" gives en and
			// US, while "zh-Hant-TW" has three parts and gives neither.
			String[] splitLanguage = language?.Split('-');

			if (splitLanguage != null && splitLanguage.Length == 2)
			{
				writer.WithAttribute("number:language", splitLanguage[0]).WithAttribute("number:country", splitLanguage[1]);
			}

			// An empty format still produces a named date-style element, just with no children.
			if (String.IsNullOrEmpty(format))
			{
				writer.EndElement();
				return;
			}

			ParseAndWriteDateStyle(writer, format, calendar);
			writer.EndElement();
		}

		private static void WriteElement(OdtXmlTextWriter writer, String tag, String numberStyle = null, String calendar = null, String textual = null)
		{
			writer.StartElement(tag).WithAttribute("number:calendar", calendar).WithAttribute("number:style", numberStyle).WithAttribute("number:textual", textual).EndElement();
		}

		private static void WriteText(OdtXmlTextWriter writer, String text)
		{
			// Text wrapped in single quotes loses them, e.g. "'at'" is written as "at". A lone "'"
			// is too short and is kept as it is.
			if (text != null && text.Length > 1 && text[0] == '\'' && text[text.Length - 1] == '\'')
			{
				text = text.Substring(1, text.Length - 2);
			}

			writer.StartElement("number:text").WithInnerText(text).EndElement();
		}

		public static Boolean WriteDateStyle(OdtXmlTextWriter writer, OdtWriterContext context, String styleName, Field field)
		{
			switch (field.FieldType)
			{
				case FieldType.CreateDate:
				case FieldType.Date:
				case FieldType.PrintDate:
				case FieldType.SaveDate:
				case FieldType.MergeRec:
				case FieldType.Next:
					List<FieldSwitch> fieldSwitches = field.GetFieldSwitches();

					String format = fieldSwitches.FirstOrDefault(x => x.FieldSwitchType == FieldSwitchType.DateTime)?.FieldArgument;

					if (String.IsNullOrEmpty(format))
					{
						return false;
					}

					List<String> calendars = fieldSwitches.Where(x => x.FieldSwitchType == FieldSwitchType.FieldSpecific).Select(x => x.FieldSwitchCharacter).ToList();
					String calendar = null;

					// The first FieldSpecific switch whose character FromCalendar turns into a
					// non-null name decides the calendar; later switches are ignored.
					foreach (String calendarX in calendars)
					{
						if (calendar == null)
						{
							calendar = OdtConversionExtensions.FromCalendar(calendarX);
						}
					}

					if (calendar == null)
					{
						calendar = "gregorian";
					}

					WriteDateStyle(writer, styleName, format, calendar, field.CharacterFormat.Language.Name);
					context.FieldStyleNames[field] = styleName;

					return true;

				case FieldType.DocProperty:
					String property = field.GetFieldSwitches().FirstOrDefault(x => x.FieldSwitchType == FieldSwitchType.None)?.FieldArgument;

					if (String.IsNullOrEmpty(property))
					{
						return false;
					}

					// These three properties get a fixed month/day/year picture in the Gregorian
					// calendar with no language. Any other property writes nothing and returns
					// false.
					if (property == "CreateTime" || property == "LastPrinted" || property == "LastSavedTime")
					{
						WriteDateStyle(writer, styleName, "M/d/yyyy", "gregorian", null);
						context.FieldStyleNames[field] = styleName;
						return true;
					}

					return false;
			}

			return false;
		}
	}
}
