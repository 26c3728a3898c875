/*
 * Tracks where WordML reading places blocks. BeginBlockContent saves the current block collection
 * and text-frame list on stacks and starts fresh ones, and EndBlockContent restores them, so calls
 * must be paired. The queries look at the current collection's parent and, for text boxes, at
 * every saved level.
 */
using System.Collections.Generic;

namespace RalsaLin.Document.WordML
{
	/// <summary>
	/// Is used in the WordML to avoid putting reading-state-specific properties to Document class. E.g. TextFrames, IsUnderTextBox, IsReadingSectionElements.
	/// </summary>
	internal sealed class WordMLBlockReadContext
	{
		private readonly Stack<BlockCollection> blockStack = new Stack<BlockCollection>();
		private readonly Stack<List<TextBox>> textFrameStack = new Stack<List<TextBox>>();

		private BlockCollection blocks;

		public BlockCollection Blocks
		{
			get { return blocks; }
		}

		public List<TextBox> TextFrames { get; set; }

		public void BeginBlockContent(BlockCollection newBlocks)
		{
			blockStack.Push(blocks);
			textFrameStack.Push(TextFrames);
			blocks = newBlocks;
			// Nested content starts with no text frames of its own. The outer list comes back on
			// EndBlockContent.
			TextFrames = null;
		}

		public void EndBlockContent()
		{
			blocks = blockStack.Pop();
			TextFrames = textFrameStack.Pop();
		}

		public bool IsReadingSectionElements
		{
			get { return blocks != null && blocks.Parent.ElementType == ElementType.Section; }
		}

		public bool IsUnderTextBox
		{
			get
			{
				// Checks the current collection first, then each saved one, so content nested at
				// any depth inside a text box counts.
				if (IsTextBoxContent(blocks))
					return true;
				foreach (var b in blockStack)
				{
					if (IsTextBoxContent(b))
						return true;
				}
				return false;
			}
		}

		private static bool IsTextBoxContent(BlockCollection blocks)
		{
			return blocks != null && blocks.Parent.ElementType == ElementType.TextBox;
		}
	}
}
