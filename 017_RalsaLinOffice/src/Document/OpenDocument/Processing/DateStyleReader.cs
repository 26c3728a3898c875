/*
 * Builds a spreadsheet-style format picture from an OpenDocument number:date-style element and
 * stores it in context.NumberDateStyles under the element's style:name. ReadDateStyle first
 * collects the language, country and name attributes. It then walks the children in order and
 * appends one converted piece per child inside a quoted section that opens with \@ ". After the
 * quote is closed, it appends one calendar suffix per distinct calendar seen. The per-element
 * readers share two attribute collectors: one for time parts (style only) and one for date parts
 * (calendar, style, textual). Date parts hand their calendar back through an out parameter so the
 * caller can gather it.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	internal static class DateStyleReader
	{
		/// <summary>
		/// Anything other than number:style is reported as skipped. When the attribute is absent,
		/// style stays null and that null is what the converter receives.
		/// </summary>
		private static void ReadTimeAttributes(OdtXmlTextReader reader, out String style)
		{
			style = null;

			foreach (KeyValuePair<String, String> attribute in reader.GetAttributes())
			{
				if (attribute.Key == "number:style")
				{
					style = attribute.Value;
					continue;
				}

				OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
			}
		}

		/// <summary>
		/// All three outputs are reset first, so a missing attribute yields null, null or false
		/// rather than a value left over from an earlier element.
		/// </summary>
		private static void ReadDateAttributes(OdtXmlTextReader reader, out String calendar, out String style, out Boolean textual)
		{
			calendar = null;
			style = null;
			textual = false;

			foreach (KeyValuePair<String, String> attribute in reader.GetAttributes())
			{
				if (attribute.Key == "number:calendar")
				{
					calendar = attribute.Value;
					continue;
				}

				else if (attribute.Key == "number:style")
				{
					style = attribute.Value;
					continue;
				}

				else if (attribute.Key == "number:textual")
				{
					// Boolean.Parse accepts only "true" or "false" (case-insensitive, surrounding
					// whitespace allowed) and throws on any other text.
					textual = Boolean.Parse(attribute.Value);
					continue;
				}

				OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
			}
		}

		private static String ReadSeconds(OdtXmlTextReader reader)
		{
			String style;
			ReadTimeAttributes(reader, out style);

			return OdtConversionExtensions.ToSecond(style);
		}

		private static String ReadMinutes(OdtXmlTextReader reader)
		{
			String style;
			ReadTimeAttributes(reader, out style);

			return OdtConversionExtensions.ToMinute(style);
		}

		private static String ReadHours(OdtXmlTextReader reader)
		{
			String style;
			ReadTimeAttributes(reader, out style);

			return OdtConversionExtensions.ToHour(style);
		}

		private static String ReadMonth(OdtXmlTextReader reader, out String calendar)
		{
			String style;
			Boolean textual;
			ReadDateAttributes(reader, out calendar, out style, out textual);

			// The textual flag picks between the numeric and the textual month conversion. The
			// month is the only date part whose textual flag changes the output.
			if (!textual)
			{
				return OdtConversionExtensions.ToMonth(style);
			}

			return OdtConversionExtensions.ToMonthTextual(style);
		}

		private static String ReadDayOfWeek(OdtXmlTextReader reader, out String calendar)
		{
			String style;
			Boolean textual;
			ReadDateAttributes(reader, out calendar, out style, out textual);

			return OdtConversionExtensions.ToDayOfWeek(style);
		}

		private static String ReadDay(OdtXmlTextReader reader, out String calendar)
		{
			String style;
			Boolean textual;
			ReadDateAttributes(reader, out calendar, out style, out textual);

			return OdtConversionExtensions.ToDay(style);
		}

		private static String ReadYear(OdtXmlTextReader reader, out String calendar)
		{
			String style;
			Boolean textual;
			ReadDateAttributes(reader, out calendar, out style, out textual);

			return OdtConversionExtensions.ToYear(style);
		}

		public static void ReadDateStyle(OdtXmlTextReader reader, OdtReaderContext context)
		{
			String styleName = null;
			String language = null;
			String locale = null;

			foreach (KeyValuePair<String, String> attribute in reader.GetAttributes())
			{
				if (attribute.Key == "number:language")
				{
					language = attribute.Value;
					continue;
				}

				else if (attribute.Key == "number:country")
				{
					locale = attribute.Value;
					continue;
				}

				else if (attribute.Key == "style:name")
				{
					styleName = attribute.Value;
					continue;
				}

				OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
			}

			// Without a name there is no key to store the style under, so no style is recorded.
			if (styleName == null) return;

			// Example: the children month, text "/", day and year produce \@ " + month piece + "/"
			// + day piece + year piece + ", followed by any calendar suffixes.
			String format = "\\@ \"";
			// A set keeps one entry per calendar even when several children name the same
			// calendar, so its suffix is added only once.
			HashSet<String> calendars = new HashSet<string>();

			foreach (String nodeName in reader.ReadChildren())
			{
				// The calendar is reset for every child. Time parts and text do not report a
				// calendar, so they cannot re-add the previous child's value.
				String calendar = null;

				switch (nodeName)
				{
					case "number:am-pm":
						format += "AM/PM";
						break;

					case "number:day":
						format += ReadDay(reader, out calendar);
						break;

					case "number:day-of-week":
						format += ReadDayOfWeek(reader, out calendar);
						break;

					case "number:hours":
						format += ReadHours(reader);
						break;

					case "number:minutes":
						format += ReadMinutes(reader);
						break;

					case "number:month":
						format += ReadMonth(reader, out calendar);
						break;

					case "number:seconds":
						format += ReadSeconds(reader);
						break;

					case "number:text":
						// A null inner text becomes a single space. An empty string is appended as
						// it is, adding nothing.
						format += (reader.ReadInnerText() ?? " ");
						break;

					case "number:year":
						format += ReadYear(reader, out calendar);
						break;
				}

				if (calendar != null)
				{
					calendars.Add(calendar);
				}
			}

			format += "\"";

			foreach (String calendar in calendars)
			{
				format += OdtConversionExtensions.ToCalendar(calendar);
			}

			OdtNumberDateStyle style = new OdtNumberDateStyle()
			{
				Format = format,
			};

			// Both parts are required to build a culture, e.g. language "en" and country "US" give
			// "en-US". If either is missing, no Language is set.
			if (locale != null && language != null)
			{
				style.Language = OdtConversionExtensions.ToCultureInfo(language + "-" + locale);
			}

			// Storing through the indexer replaces any earlier style that has the same name.
			context.NumberDateStyles[styleName] = style;
		}
	}
}
