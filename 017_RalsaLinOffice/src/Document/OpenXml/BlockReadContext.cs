/*
 * Tracks which block collection is being filled while nested content is read, together with the
 * text frames waiting to be placed at that level. BeginBlockContent saves the current collection
 * and frame list on two parallel stacks and starts an empty level, and EndBlockContent restores
 * them, so the calls must come in matched pairs. The Is... properties test the parent element type
 * of the current collection, and IsUnderTextBox also checks every saved outer level.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Document.OpenXml
{
	internal sealed class BlockReadContext
	{
		private readonly Stack<BlockCollection> blockStack = new Stack<BlockCollection>();
		private readonly Stack<List<TextBox>> textFrameStack = new Stack<List<TextBox>>();
		private BlockCollection blocks;

		public BlockCollection Blocks => blocks;
		public List<TextBox> TextFrames { get; set; }

		/// <summary>
		/// A new level always starts with TextFrames null, so frames gathered at an outer level are
		/// not seen inside it. They return when EndBlockContent pops the stack.
		/// </summary>
		public void BeginBlockContent( BlockCollection newBlocks )
		{
			blockStack.Push( blocks );
			textFrameStack.Push( TextFrames );
			blocks = newBlocks;
			TextFrames = null;
		}

		/// <summary>
		/// Calling this without a matching BeginBlockContent pops an empty Stack, which throws
		/// InvalidOperationException.
		/// </summary>
		public void EndBlockContent()
		{
			blocks = blockStack.Pop();
			TextFrames = textFrameStack.Pop();
		}

		public bool IsReadingSectionElements => blocks != null && blocks.Parent.ElementType == ElementType.Section;

		public bool IsReadingContentControlElements =>
			blocks != null && blocks.Parent?.ElementType == ElementType.BlockContentControl;

		public bool IsReadingTocEntries => blocks != null && blocks.Parent.ElementType == ElementType.TableOfEntries;

		/// <summary>
		/// Tests the current collection first and then each saved outer one, so content at any
		/// depth inside a text box reports true.
		/// </summary>
		public bool IsUnderTextBox
		{
			get
			{
				if( IsTextBoxContent( blocks ) )
					return true;

				foreach( var block in blockStack )
				{
					if( IsTextBoxContent( block ) )
						return true;
				}

				return false;
			}
		}

		public bool HasTextFrames
		{
			get { return TextFrames != null && TextFrames.Count > 0; }
		}

		private static bool IsTextBoxContent( BlockCollection blocks )
		{
			return blocks != null && blocks.Parent.ElementType == ElementType.TextBox;
		}

		/// <summary>
		/// The host is appended before the frames are attached when addHostToBlocks is set. Each
		/// pending frame becomes an inline on the host, and the list is then emptied so no frame is
		/// added twice.
		/// </summary>
		public void ClearTextFrames( Paragraph host, bool addHostToBlocks )
		{
			if( addHostToBlocks )
				Blocks.Add( host );

			foreach( var textBox in TextFrames )
			{
				host.Inlines.Add( OpenXmlReaderHelper.FormatTextFrame( textBox ) );
			}
			TextFrames.Clear();
		}
	}
}
