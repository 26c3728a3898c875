/*
 * Collects paragraph text and its runs in one StringBuilder and a run list, then snapshots them
 * into a TextParagraph with ToParagraph; Clear empties the content so the builder can be reused.
 * Paragraph and current-run properties are kept as mutable objects and turned into cached
 * instances on first read. Every setter that reports a change nulls the cached copy, so the next
 * read re-caches it and new runs pick up the change.
 */
using System.Diagnostics;
using System.Text;
using RalsaLin.Collections;

namespace  RalsaLin.Drawing.Text.Formatting
{
	internal sealed class  TextParagraphBuilder
	{
		private readonly TextPropertiesCache           cache                  = new TextPropertiesCache();
		/// <summary>
		/// Holds every character of the paragraph, including one placeholder character per embedded
		/// object and per line break, so run offsets and lengths index straight into it.
		/// </summary>
		private readonly StringBuilder                 text                   = new StringBuilder();
		private readonly ArrayList<TextRun>            runs                   = new ArrayList<TextRun>();
		/// <summary>
		/// Parallel to embeddedObjects: entry i is the text offset of the placeholder for object i.
		/// </summary>
		private readonly ArrayList<int>                embeddedObjectOffsets  = new ArrayList<int>();
		private readonly ArrayList<ITextEmbeddedObject> embeddedObjects        = new ArrayList<ITextEmbeddedObject>();
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextParagraphProperties mutableProperties = new TextParagraphProperties();
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextRunProperties      mutableTextProperties = new TextRunProperties();
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextParagraphProperties cachedProperties;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextRunProperties      cachedTextProperties;

		public bool                    IsEmpty        => text.Length == 0;

		public TextParagraphProperties Properties
		{
			get
			{
				// Lazy re-cache, so several setter calls in a row cost a single Cache call.
				if (cachedProperties == null)
				{
					cachedProperties = cache.Cache(mutableProperties);
				}

				return cachedProperties;
			}
		}

		public TextRunProperties TextProperties
		{
			get
			{
				if (cachedTextProperties == null)
				{
					cachedTextProperties = cache.Cache(mutableTextProperties);
				}

				return cachedTextProperties;
			}
		}

		/// <summary>
		/// Sets the paragraph properties and resets the current run properties to the same text
		/// attributes. Both caches are dropped unconditionally because Set does not report whether
		/// anything changed.
		/// </summary>
		public TextParagraphBuilder SetProperties(ITypeface typeface, double size, Language language, Color color, TypographyFeatures typographyFeatures, TextDecoration underline, TextDecoration strikethrough, FlowDirection flowDirection, TextAlignment textAlignment, double indent, double lineHeight)
		{
			mutableProperties.Set(typeface, size, language, color, typographyFeatures, underline, strikethrough, flowDirection, textAlignment, indent, lineHeight);
			mutableTextProperties.Set(typeface, size, language, color, typographyFeatures, underline, strikethrough);
			cachedProperties = null;
			cachedTextProperties = null;
			return this;
		}

		public TextParagraphBuilder SetTextProperties(ITypeface typeface, double size, Language language, Color color, TypographyFeatures typographyFeatures, TextDecoration underline, TextDecoration strikethrough)
		{
			mutableTextProperties.Set(typeface, size, language, color, typographyFeatures, underline, strikethrough);
			cachedTextProperties = null;
			return this;
		}

		public TextParagraphBuilder SetFlowDirection(FlowDirection value)
		{
			if (mutableProperties.SetFlowDirection(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		public TextParagraphBuilder SetTextAlignment(TextAlignment value)
		{
			if (mutableProperties.SetTextAlignment(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		public TextParagraphBuilder SetIndent(double value)
		{
			if (mutableProperties.SetIndent(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		public TextParagraphBuilder SetLineHeight(double value)
		{
			if (mutableProperties.SetLineHeight(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		/// <summary>
		/// With setToParagraphIfEmpty and no text yet, the paragraph's default text typeface
		/// changes too; once any text exists the &amp;&amp; chain leaves the paragraph untouched.
		/// The other single-attribute setters below follow the same pattern.
		/// </summary>
		public TextParagraphBuilder SetTypeface(ITypeface value, bool setToParagraphIfEmpty = false)
		{
			if (mutableTextProperties.SetTypeface(value))
			{
				cachedTextProperties = null;
			}

			if (setToParagraphIfEmpty && IsEmpty && mutableProperties.TextProperties.SetTypeface(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		public TextParagraphBuilder SetSize(double value, bool setToParagraphIfEmpty = false)
		{
			if (mutableTextProperties.SetSize(value))
			{
				cachedTextProperties = null;
			}

			if (setToParagraphIfEmpty && IsEmpty && mutableProperties.TextProperties.SetSize(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		public TextParagraphBuilder SetLanguage(Language value, bool setToParagraphIfEmpty = false)
		{
			if (mutableTextProperties.SetLanguage(value))
			{
				cachedTextProperties = null;
			}

			if (setToParagraphIfEmpty && IsEmpty && mutableProperties.TextProperties.SetLanguage(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		public TextParagraphBuilder SetColor(Color value, bool setToParagraphIfEmpty = false)
		{
			if (mutableTextProperties.SetColor(value))
			{
				cachedTextProperties = null;
			}

			if (setToParagraphIfEmpty && IsEmpty && mutableProperties.TextProperties.SetColor(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		public TextParagraphBuilder SetTypographyFeatures(TypographyFeatures value, bool setToParagraphIfEmpty = false)
		{
			if (mutableTextProperties.SetTypographyFeatures(value))
			{
				cachedTextProperties = null;
			}
			if (setToParagraphIfEmpty && IsEmpty && mutableProperties.TextProperties.SetTypographyFeatures(value))
			{
				cachedProperties = null;
			}
			return this;
		}

		public TextParagraphBuilder SetUnderline(TextDecoration value, bool setToParagraphIfEmpty = false)
		{
			if (mutableTextProperties.SetUnderline(value))
			{
				cachedTextProperties = null;
			}

			if (setToParagraphIfEmpty && IsEmpty && mutableProperties.TextProperties.SetUnderline(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		public TextParagraphBuilder SetStrikethrough(TextDecoration value, bool setToParagraphIfEmpty = false)
		{
			if (mutableTextProperties.SetStrikethrough(value))
			{
				cachedTextProperties = null;
			}

			if (setToParagraphIfEmpty && IsEmpty && mutableProperties.TextProperties.SetStrikethrough(value))
			{
				cachedProperties = null;
			}

			return this;
		}

		/// <summary>
		/// Extends the last run when it is a character run whose properties are the very same
		/// instance as TextProperties, a reference comparison. Example: Append("ab") then
		/// Append("cd") with no setter between gives one run at offset 0 with length 4. Otherwise a
		/// new run starts at the current text length, and an empty string then adds a run of length
		/// 0.
		/// </summary>
		public TextParagraphBuilder Append(string value)
		{
			var run = runs.Count - 1;

			if (run >= 0)
			{
				var last = runs[run];

				if (last.RunType == TextRunType.Characters && last.Properties == TextProperties)
				{
					runs[run] = new TextRun(last.OffsetToFirstChar, last.Length + value.Length, last.RunType, last.Properties, last.Paragraph);
					text.Append(value);
					return this;
				}
			}

			runs.Add(new TextRun(text.Length, value.Length, TextRunType.Characters, TextProperties, null));
			text.Append(value);
			return this;
		}

		/// <summary>
		/// Adds a one-character run of U+FFFC, the object replacement character. Text appended next
		/// never merges into it because it is not a character run.
		/// </summary>
		public TextParagraphBuilder Append(ITextEmbeddedObject value)
		{
			embeddedObjectOffsets.Add(text.Length);
			embeddedObjects.Add(value);
			runs.Add(new TextRun(text.Length, 1, TextRunType.EmbeddedObject, TextProperties, null));
			text.Append('\uFFFC');

			return this;
		}

		public TextParagraphBuilder AppendLine()
		{
			runs.Add(new TextRun(text.Length, 1, TextRunType.EndOfLine, TextProperties, null));
			// U+2028 is the Unicode line separator.
			text.Append('\u2028');
			return this;
		}

		/// <summary>
		/// Resets the current run properties to the paragraph's default text properties; the
		/// paragraph properties themselves are kept.
		/// </summary>
		public TextParagraphBuilder Clear()
		{
			var properties = mutableProperties.TextProperties;

			SetTextProperties(properties.Typeface, properties.Size, properties.Language, properties.Color, properties.TypographyFeatures, properties.Underline, properties.Strikethrough);
			text.Length = 0;
			runs.Clear();
			embeddedObjectOffsets.Clear();
			embeddedObjects.Clear();

			return this;
		}

		public TextParagraph ToParagraph()
		{
			var finalText = text.Append('\u2029').ToString();

			// Removes the separator again so the builder can keep appending or build another
			// paragraph.
			text.Length--;

			// One extra slot for the end-of-paragraph run. The array is filled only after the
			// paragraph exists, because each run carries the paragraph it belongs to.
			var paragraphRuns = new TextRun[runs.Count + 1];
			var paragraph  = new TextParagraph(finalText, Properties, paragraphRuns, embeddedObjectOffsets.ToArray(), embeddedObjects.ToArray());

			for (var i = 0; i < runs.Count; i++)
			{
				var source = runs[i];
				paragraphRuns[i] = new TextRun(source.OffsetToFirstChar, source.Length, source.RunType, source.Properties, paragraph);
			}

			// After the removal, text.Length is the index of U+2029 in finalText.
			paragraphRuns[runs.Count] = new TextRun(text.Length, 1, TextRunType.EndOfParagraph, TextProperties, paragraph);
			return paragraph;
		}

		public override string ToString() => text.ToString();
	}
}
