/*
 * Tracks which block collection the OpenXml reader is currently filling, together with its pending
 * text frames, as nested block content is entered and left. BeginBlockContent saves the current
 * collection and frame list on two parallel stacks and EndBlockContent restores both, so each
 * begin needs a matching end. The predicates check the parent of the current collection, and for
 * text boxes the whole stack too.
 */
using System.Collections.Generic;

namespace RalsaLin.Document.OpenXml
{
    internal sealed class BlockReadContext
    {
        /// <summary>
        /// The two stacks are always pushed and popped together, so entries at the same depth
        /// belong to the same enclosing content.
        /// </summary>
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
            // The inner content starts with no frames; the outer list waits on the stack until
            // EndBlockContent brings it back.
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

        public bool IsReadingContentControlElements
        {
            get { return blocks != null && blocks.Parent?.ElementType == ElementType.BlockContentControl; }
        }

        public bool IsReadingTocEntries
        {
            get { return blocks != null && blocks.Parent.ElementType == ElementType.TableOfEntries; }
        }

        public bool IsUnderTextBox
        {
            get
            {
                // True when the current collection or any enclosing one belongs to a text box, so
                // nesting at any depth counts; null entries, such as the one pushed for the
                // outermost level, are not text box content.
                if (IsTextBoxContent(blocks))
                    return true;
                foreach (var stackEntry in blockStack)
                {
                    if (IsTextBoxContent(stackEntry))
                        return true;
                }
                return false;
            }
        }

        public bool HasTextFrames
        {
            get { return TextFrames != null && TextFrames.Count > 0; }
        }

        private static bool IsTextBoxContent(BlockCollection blocks)
        {
            return blocks != null && blocks.Parent.ElementType == ElementType.TextBox;
        }

        /// <summary>
        /// With addHostToBlocks set, the host paragraph is first appended to the current
        /// collection; then every pending frame becomes an inline of the host and the list is
        /// emptied, so each frame is emitted once.
        /// </summary>
        public void ClearTextFrames(Paragraph host, bool addHostToBlocks)
        {
            if (addHostToBlocks)
                Blocks.Add(host);
            foreach (var frame in TextFrames)
            {
                host.Inlines.Add(OpenXmlReaderHelper.FormatTextFrame(frame));
            }
            TextFrames.Clear();
        }
    }
}
