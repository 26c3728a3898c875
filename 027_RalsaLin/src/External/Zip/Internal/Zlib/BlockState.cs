namespace External.Zip.Internal.Zlib {

	/// <summary>
	/// Each deflate step returns one of these to tell the caller whether to feed more input, give
	/// more output or stop.
	/// </summary>
	internal enum BlockState {
		NeedMore = 0,   // block not completed, need more input or more output

		BlockDone = 1,  // block flush performed

		FinishStarted = 2,  // finish started, need only more output at next deflate

		FinishDone = 3  // finish done, accept no more input or output
	}

}
