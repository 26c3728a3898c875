/*
 * Tracks which block collection an RTF reader is currently filling. BeginBlockContent saves the
 * current collection on a stack before switching, and EndBlockContent restores it, so the two
 * calls must pair. The two flags report whether the current collection's parent is a section or a
 * note.
 */
namespace RalsaLin.Document.Rtf
{
    using System.Collections.Generic;
    using RalsaLin.Document;

    internal sealed class RtfBlockReadContext
    {
        private readonly Stack<BlockCollection> blockStack = new Stack<BlockCollection>();
        private BlockCollection blocks;

        public BlockCollection Blocks => blocks;

        public void BeginBlockContent(BlockCollection newBlocks)
        {
            blockStack.Push(blocks);
            blocks = newBlocks;
        }

        public void EndBlockContent()
        {
            // An End with no matching Begin empties the stack, and Pop then throws
            // InvalidOperationException.
            blocks = blockStack.Pop();
        }

        public bool IsReadingSectionElements => blocks != null && blocks.Parent.ElementType == ElementType.Section;

        public bool IsReadingFootnoteElements =>
            blocks != null && blocks.Parent.ElementType == ElementType.Note;
    }
}
