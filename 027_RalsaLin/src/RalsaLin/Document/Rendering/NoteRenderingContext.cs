/*
 * Tracks the state for numbering footnotes and endnotes during rendering: one counter and one
 * number-style setting per note kind, the last mark produced, and lazily created lists pairing
 * each registered note with its mark. GenerateNoteMark uses a note's custom mark or takes the next
 * counter value for its kind, formats it, and optionally records the pair. The settings for a kind
 * must be assigned before a numbered note of that kind is marked.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Rendering
{
	internal sealed class NoteRenderingContext
	{
		/// <summary>
		/// These stay null until first read through Footnotes or Endnotes, which is why
		/// HasFootnotes and HasEndnotes test for null before counting.
		/// </summary>
		private List<KeyValuePair<Note, string>> footnotes;
		private List<KeyValuePair<Note, string>> endnotes;

		/// <summary>
		/// Counters start at 0 unless a caller sets them, and each numbered note uses the current
		/// value before incrementing it.
		/// </summary>
		public int FootnoteCounter { get; set; }
		public int EndnoteCounter { get; set; }

		public NoteSettings CurrentFootnoteSettings { get; set; }
		public NoteSettings CurrentEndnoteSettings { get; set; }

		public string CurrentNoteMark { get; set; }

		public bool HasFootnotes
		{
			get { return footnotes != null && footnotes.Count > 0; }
		}

		public bool HasEndnotes
		{
			get { return endnotes != null && endnotes.Count > 0; }
		}

		public List<KeyValuePair<Note, string>> Footnotes
		{
			get
			{
				if (footnotes == null)
				{
					footnotes = new List<KeyValuePair<Note, string>>();
				}
				return footnotes;
			}
		}

		public List<KeyValuePair<Note, string>> Endnotes
		{
			get
			{
				if (endnotes == null)
				{
					endnotes = new List<KeyValuePair<Note, string>>();
				}
				return endnotes;
			}
		}

		public string GenerateNoteMark(Note note, bool register)
		{
			int number;
			NoteSettings noteSettings;

			// A custom mark is used as is and leaves both counters unchanged, so the next numbered
			// note continues the sequence.
			if (!string.IsNullOrEmpty(note.CustomMark))
			{
				CurrentNoteMark = note.CustomMark;
			}
			else
			{
				switch (note.NoteType)
				{
					case NoteType.Footnote:
						// Post-increment: with FootnoteCounter at 1, this note is formatted from 1
						// and the counter becomes 2.
						number = FootnoteCounter++;
						noteSettings = CurrentFootnoteSettings;
						break;
					case NoteType.Endnote:
						number = EndnoteCounter++;
						noteSettings = CurrentEndnoteSettings;
						break;
					default:
						throw new ArgumentException("Invalid note type.", "note");
				}
				switch (noteSettings.NumberStyle)
				{
					case NumberStyle.Decimal:
						CurrentNoteMark = NumberStyleConverter.ToDecimal(number, null);
						break;
					case NumberStyle.DecimalZero:
						CurrentNoteMark = NumberStyleConverter.ToDecimalZero(number, null);
						break;
					case NumberStyle.LowerLetter:
						CurrentNoteMark = NumberStyleConverter.ToLetters(number, false);
						break;
					case NumberStyle.UpperLetter:
						CurrentNoteMark = NumberStyleConverter.ToLetters(number, true);
						break;
					case NumberStyle.LowerRoman:
						CurrentNoteMark = NumberStyleConverter.ToLowerRoman(number);
						break;
					case NumberStyle.UpperRoman:
						// Upper Roman reuses the lower-case conversion and upper-cases it with
						// invariant culture rules.
						CurrentNoteMark = NumberStyleConverter.ToLowerRoman(number).ToUpperInvariant();
						break;
					case NumberStyle.Chicago:
						CurrentNoteMark = NumberStyleConverter.ToChicago(number);
						break;
					default:
						throw new NotSupportedException("Number style '" + noteSettings.NumberStyle + "' is not supported.");
				}
			}

			// With register false, CurrentNoteMark is still updated but the note is not added to
			// any list.
			if (register)
			{
				switch (note.NoteType)
				{
					case NoteType.Footnote:
						Footnotes.Add(new KeyValuePair<Note, string>(note, CurrentNoteMark));
						break;
					case NoteType.Endnote:
						Endnotes.Add(new KeyValuePair<Note, string>(note, CurrentNoteMark));
						break;
				}
			}

			return CurrentNoteMark;
		}
	}
}
