/*
 * Tracks which block collection RTF reading is filling now: starting nested content stacks the
 * outer collection, and ending it restores that one, so calls must be paired.
 */
namespace RalsaLin.Office.Document.Rtf {
  using System.Collections.Generic;

  internal sealed class RtfBlockReadContext {
    readonly Stack<BlockCollection> blockStack = new Stack<BlockCollection>();
    BlockCollection blocks;

    public BlockCollection Blocks { get { return blocks; } }

    public void BeginBlockContent(BlockCollection newBlocks) {
      // The first call has no outer collection to save, so nothing is pushed.
      if(blocks != null)
        blockStack.Push(blocks);
      this.blocks = newBlocks;
    }

    public void EndBlockContent() {
      blocks = blockStack.Pop();
    }

    public bool IsReadingSectionElements {
      get {
        return true;
      }
    }
  }
}
