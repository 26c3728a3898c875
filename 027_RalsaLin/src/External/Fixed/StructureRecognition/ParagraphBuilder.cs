/*
 * Turns recognised lines into paragraph visuals. Segment lines are flattened into LineVisuals,
 * Partitioner splits the lines into groups, and each group becomes a ParagraphVisual whose line
 * spacing resets the vertical bounds of its lines.
 */
using System.Collections.Generic;
using RalsaLin.Collections;
using Partitioner = External.Fixed.StructureRecognition.Partitioner;

namespace External.Fixed.StructureRecognition
{
	internal static class ParagraphBuilder
	{
		public static IEnumerable<ParagraphVisual> ConvertSegmentLinesToParagraphs(
			List<SegmentLineVisual> segmentLines, int fromIndex, int toIndex)
		{
			var lines = new List<LineVisual>();
			
			// toIndex is inclusive.
			for (int i = fromIndex; i <= toIndex; i++)
			{
				var line = new LineVisual();
				foreach (var segment in segmentLines[i].Children)
					foreach (var content in segment.Children)
						line.Children.Add(content);

				// Lines whose segments hold no content are dropped.
				if (line.Children.Count > 0)
					lines.Add(line);
			}

			foreach (var paragraph in ParagraphBuilder.ConvertLinesToParagraphs(lines))
				yield return paragraph;
		}

		public static IEnumerable<ParagraphVisual> ConvertLinesToParagraphs(List<LineVisual> lines)
		{
			// Because this method is an iterator, this runs only when the result is enumerated.
			lines.ForEach(l => l.Bounds = l.ChildrenBounds);

			if (lines.Count > 0)
			{
				foreach (var paragraph in ParagraphBuilder.BuildParagraphs(lines))
				{
					// This is taken after the lines' vertical bounds were reset, so the paragraph
					// spans the spaced lines.
					paragraph.Bounds = paragraph.ChildrenBounds;
					yield return paragraph;
				}
			}
		}

		private static IEnumerable<ParagraphVisual> BuildParagraphs(IEnumerable<LineVisual> lines)
		{
			// A list is used as given; any other sequence is copied first.
			var partition = ParagraphPartition.Root(lines as IList<LineVisual> ?? new List<LineVisual>(lines));
			var paragraphs = new List<ParagraphPartition>(Partitioner.GetPartitions<ParagraphPartition, LineVisual>(partition, partition.Count));

			var result = new List<ParagraphVisual>();

			foreach (var subPartition in paragraphs)
			{
				var paragraph = new ParagraphVisual(subPartition);

				foreach (var line in subPartition.Items)
				{
					// This needs the paragraph's spacing, which is why the ParagraphVisual is
					// built from the partition before its lines are added.
					line.UpdateVerticalBounds(paragraph.LineSpacingType, paragraph.LineSpacing);
					paragraph.Children.Add(line);
				}

				result.Add(paragraph);
			}

			return result;
		}
	}
}
