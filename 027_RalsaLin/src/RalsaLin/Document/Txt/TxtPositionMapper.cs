/*
 * Turns character offsets in the flattened find text back into document positions. It rewrites the
 * range through the TxtWriter visitor and watches how long the output grows. Every visit runs
 * OnStart, then the base writer, then OnEnd. OnEnd compares the pending match positions, taken in
 * order, against the output length so far, and closes a ContentRange once a match's end has been
 * written. A match that begins in one element and ends in a later one keeps its start in
 * currentStart until some OnEnd sees its end.
 */
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Document.Txt
{
	struct TxtPosition
	{
		readonly int start;
		readonly int length;

		public TxtPosition(int start, int length)
		{
			this.start = start;
			this.length = length;
		}

		public int Start
		{
			get { return start; }
		}

		public int Length
		{
			get { return length; }
		}
	}

	internal sealed class TxtPositionMapper : TxtWriter
	{
		public TxtPositionMapper(
			  ContentRange contentRange,
			  string paragraphBreak, StringWriter writer,
			  TxtWriterMode mode,
			  IEnumerable<TxtPosition> positions)
			: base(contentRange, paragraphBreak, writer, mode)
		{
			this.positions = new List<TxtPosition>(positions);
			this.writer = writer;
		}

		int Length
		{
			get { return writer.GetStringBuilder().Length; }
		}

		public List<ContentRange> Ranges
		{
			get { return ranges; }
		}

		TxtPosition? CurrentTxtPosition
		{
			get
			{
				// Positions are consumed in order, so the next pending one is at index
				// ranges.Count; null means every position has been mapped.
				return positions.Count != ranges.Count ? positions[ranges.Count] : (TxtPosition?)null;
			}
		}

		void OnElementVisit(Element element, System.Action baseCall, System.Func<int, ContentPosition> onFind = null)
		{
			OnStart(element);
			baseCall();
			OnEnd(element, onFind);
		}

		void OnStart(Element element)
		{
			if (IsWritingEnabled(element) == false)
			{
				return;
			}

			if (currentPosition == -1)
			{
				currentPosition = 0;
			}

			var position = CurrentTxtPosition;
			if (position == null)
			{
				return;
			}

			// A match that starts exactly where this element's output begins starts at the element
			// itself, or at the range's own char offset when the range begins inside this element.
			if (position.Value.Start == currentPosition)
			{
				var offset = 0;
				if (element == contentRange.Start.Parent)
				{
					offset = contentRange.Start.CharOffset;
				}

				currentStart = new ContentPosition(element, offset);
			}
		}

		void OnEnd(Element element, System.Func<int, ContentPosition> onFind)
		{
			var length = Length;
			var oldCurrentPosition = currentPosition;
			while (currentPosition < length)
			{
				var position = CurrentTxtPosition;
				if (position == null)
				{
					break;
				}

				if (currentStart == null)
				{
					// The match has not been reached yet, so a later element will handle it.
					if (length < position.Value.Start)
					{
						break;
					}

					currentStart = onFind == null
						? new ContentPosition(element, true)
						: onFind(position.Value.Start - oldCurrentPosition);
				}

				var start = position.Value.Start + position.Value.Length;
				// The end has not been written yet, so currentStart is kept and a later element
				// finishes the range.
				if (length < start)
				{
					break;
				}

				// Example: a run written from output offset 10 to 15, with a match at 12 of length
				// 2, gives onFind(2) and onFind(4), so the range covers run characters 2 to 4.
				var end = onFind == null
					? new ContentPosition(element, true)
					: onFind(start - oldCurrentPosition);
				ranges.Add(new ContentRange(currentStart, end));
				currentStart = null;
				currentPosition = start;
			}

			// Even when matches remain, the next element counts from the end of this element's
			// output.
			currentPosition = length;
		}

		public override void Visit(DocumentModel document) { OnElementVisit(document, () => base.Visit(document)); }
		public override void Visit(Section section) { OnElementVisit(section, () => base.Visit(section)); }
		public override void Visit(HeaderFooter headerFooter) { OnElementVisit(headerFooter, () => base.Visit(headerFooter)); }
		public override void Visit(Paragraph paragraph) { OnElementVisit(paragraph, () => base.Visit(paragraph)); }
		public override void Visit(TableOfEntries toc) { OnElementVisit(toc, () => base.Visit(toc)); }
		public override void Visit(Tables.Table table) { OnElementVisit(table, () => base.Visit(table)); }
		public override void Visit(Tables.TableRow tableRow) { OnElementVisit(tableRow, () => base.Visit(tableRow)); }
		public override void Visit(Tables.TableCell tableCell) { OnElementVisit(tableCell, () => base.Visit(tableCell)); }

		public override void Visit(Run run)
		{
			var oldStart = contentRange.Start;
			// When the range begins partway into this run, the written text skips the run's first
			// CharOffset characters, so that offset is added back; for example, a start offset of
			// 3 and a find offset of 1 give run offset 4.
			var startPositionOffset = oldStart.Parent == run && oldStart.IsEnd == false
				? oldStart.CharOffset
				: 0;
			OnElementVisit(
				run,
				() => base.Visit(run),
				offset => new ContentPosition(run, startPositionOffset + offset));
		}
		public override void Visit(SpecialCharacter breakElement) { OnElementVisit(breakElement, () => base.Visit(breakElement)); }
		public override void Visit(Field field) { OnElementVisit(field, () => base.Visit(field)); }
		public override void Visit(Hyperlink hyperlink) { OnElementVisit(hyperlink, () => base.Visit(hyperlink)); }
		public override void Visit(Drawing.Shape shape) { OnElementVisit(shape, () => base.Visit(shape)); }
		public override void Visit(TextBox textBox) { OnElementVisit(textBox, () => base.Visit(textBox)); }
		public override void Visit(Picture picture) { OnElementVisit(picture, () => base.Visit(picture)); }
		public override void Visit(BookmarkEnd bookmarkEnd) { OnElementVisit(bookmarkEnd, () => base.Visit(bookmarkEnd)); }
		public override void Visit(BookmarkStart bookmarkStart) { OnElementVisit(bookmarkStart, () => base.Visit(bookmarkStart)); }
		public override void Visit(PreservedInline preservedInline) { OnElementVisit(preservedInline, () => base.Visit(preservedInline)); }
		public override void Visit(Chart chart) { OnElementVisit(chart, () => base.Visit(chart)); }
		public override void Visit(Note note) { OnElementVisit(note, () => base.Visit(note)); }

		readonly List<TxtPosition> positions;
		readonly List<ContentRange> ranges = new List<ContentRange>();
		/// <summary>
		/// Stays at -1 until the first writing-enabled element starts.
		/// </summary>
		int currentPosition = -1;
		readonly StringWriter writer;
		ContentPosition currentStart;
	}
}
