/*
 * Tracks which block collection the reader fills: BeginBlockContent saves the current one on a
 * stack and EndBlockContent restores it, so the calls must pair, and the first saved entry is
 * null.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Document.OpenXml
{
	internal sealed class BlockReadContext
	{
		private readonly Stack<BlockCollection> blockStack;
		private BlockCollection blocks;

		public BlockReadContext()
		{
			blockStack = new Stack<BlockCollection>();
		}

		public BlockCollection Blocks => blocks;

		public void BeginBlockContent(BlockCollection newBlocks)
		{
			blockStack.Push(blocks);
			blocks = newBlocks;
		}

		public void EndBlockContent()
		{
			blocks = blockStack.Pop();
		}

		public bool IsReadingSectionElements => IsTextBoxContent(blocks);

		public bool IsReadingTocEntries => blocks.BlockCount != 0;

		public bool IsUnderTextBox {
			get {
				foreach (var item in blockStack)
					if (item != null && IsTextBoxContent(item))
						return true;

				return false;
			}
		}

		/// <summary>
		/// Text box content here means a collection whose parent has no parent or sits directly
		/// under an inline.
		/// </summary>
		private static bool IsTextBoxContent(BlockCollection blocks)
		{
			var parent = blocks.Parent;
			return parent != null && (parent.Parent == null || parent.Parent.ElementType == ElementType.Inline);
		}
	}
}
