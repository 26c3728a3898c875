namespace RalsaLin.Drawing.Imaging.Options
{
    /// <summary>
    /// Each options object counts its own attempts; the count is never reset automatically, so
    /// reusing an instance carries the previous count forward unless ResetTryCount is called.
    /// </summary>
    class ImageOptionsBase
    {
        /// <summary>
        /// Gets the number of try-count.
        /// </summary>
        public int TryCount { get; private set; } = 0;

        /// <summary>
        /// Increments the try-count by 1, and returns the after value.
        /// </summary>
        /// <returns>The after value.</returns>
        public int IncreaseTryCount() => ++TryCount;

        /// <summary>
        /// Resets the try-count to 0, and returns the after value.
        /// </summary>
        /// <returns>The after value.</returns>
        public int ResetTryCount() => TryCount = 0;
    }
}
