using System.Collections.Generic;

namespace RalsaLin.Office.Document.WordML
{
    /// <summary>
    /// Contains information about a <see cref="BlockCollection" />.
    /// </summary>
    internal sealed class WordMLBlockReadContext
    {
        /// <summary>
        /// Holds the outer block collections while nested content is read, so IsUnderTextBox can
        /// check every enclosing level.
        /// </summary>
        private readonly Stack<BlockCollection> blockStack = new Stack<BlockCollection>();
        /// <summary>
        /// Runs in step with blockStack; every Push and Pop on one is paired with the same on the
        /// other.
        /// </summary>
        private readonly Stack<List<TextBox>> textFrameStack = new Stack<List<TextBox>>();
        private BlockCollection blocks;

        /// <summary>
        /// Initializes a new instance of the <see cref="WordMLBlockReadContext"/> class.
        /// </summary>
        public WordMLBlockReadContext()
        {
        }

        /// <summary>
        /// Gets the blocks collection.
        /// </summary>
        /// <value>The blocks.</value>
        public BlockCollection Blocks
        {
            get
            {
                return blocks;
            }
        }

        /// <summary>
        /// Temporarily associates this context with new block content.
        /// </summary>
        /// <param name="newBlocks">The block content with which to associate this context.</param>
        public void BeginBlockContent(BlockCollection newBlocks)
        {
            // The current state is saved even when it is null, as it is for the outermost content,
            // so the matching EndBlockContent restores null.
            blockStack.Push(blocks);
            textFrameStack.Push(TextFrames);
            blocks = newBlocks;
            // Nested content starts with no text frames of its own; the outer list comes back at
            // EndBlockContent.
            TextFrames = null;
        }

        /// <summary>
        /// Ends the temporary association with block content and restores the association with the previous content.
        /// </summary>
        public void EndBlockContent()
        {
            // Each EndBlockContent call must match an earlier BeginBlockContent; an extra call
            // throws because the stack is empty.
            blocks = blockStack.Pop();
            TextFrames = textFrameStack.Pop();
        }

        /// <summary>
        /// Gets or sets the <see cref="TextBox">text frames</see> contained in the
        /// content of <see cref="Blocks"/>.
        /// </summary>
        public List<TextBox> TextFrames
        {
            get;
            set;
        }

        /// <summary>
        /// Determines whether the <see cref="Blocks"/> collection represents the
        /// section of the document (as opposed to a textbox, for example).
        /// </summary>
        /// <value><c>true</c> if reading section elements; otherwise, <c>false</c>.</value>
        public bool IsReadingSectionElements
        {
            get
            {
                // Assumes every collection used here has a Parent; a parentless collection would
                // throw.
                return blocks != null && blocks.Parent.ElementType == ElementType.Section;
            }
        }

        /// <summary>
        /// Gets a value indicating whether the current <see cref="Blocks"/> collection
        /// is contained in a textbox.
        /// </summary>
        /// <value><c>true</c> if under text box; otherwise, <c>false</c>.</value>
        public bool IsUnderTextBox
        {
            get
            {
                // The current collection is checked first and then every enclosing one, so content
                // nested at any depth inside a text box counts.
                if (IsTextBoxContent(blocks))
                {
                    return true;
                }
                foreach (BlockCollection currentBlocks in blockStack)
                {
                    if (IsTextBoxContent(currentBlocks))
                    {
                        return true;
                    }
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
