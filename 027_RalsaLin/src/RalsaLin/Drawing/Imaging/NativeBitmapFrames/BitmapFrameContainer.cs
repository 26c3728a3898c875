namespace RalsaLin.Drawing.Imaging.NativeBitmapFrames
{
    using System;
    using System.Buffers;

    /// <summary>
    /// Holds a <see cref="NativeBitmapFrame"/>.
    /// </summary>
    class BitmapFrameContainer : IBitmapFrameContainer, IDisposable
    {
        private readonly ArrayPool<byte> arrayPool;

        public BitmapFrame BitmapFrame { get; private set; }

        public BitmapFrameContainer(BitmapFrame nativeBitmapFrame, ArrayPool<byte> arrayPool = default)
        {
            this.BitmapFrame = nativeBitmapFrame;
            // With no pool given, the shared pool is used; the same pool is passed to conversions
            // and clones so their rented buffers return to it.
            this.arrayPool = arrayPool ?? ArrayPool<byte>.Shared;
        }

        /// <summary>
        /// Returns the <see cref="BitmapFrame"/> as the specific processor.
        /// </summary>
        /// <typeparam name="TBitmapFrame">The type must be derived from <see cref="NativeBitmapFrame"/> and have a default constructor.</typeparam>
        /// <param name="result">Receives the native bitmap frame.</param>
        /// <returns><see langword="true"/> if the <see cref="BitmapFrame"/> is or converted to the specific type.</returns>
        public bool TryGetAs<TBitmapFrame>(out TBitmapFrame result) where TBitmapFrame : NativeBitmapFrame, new()
        {
            // If the frame already has the requested type, it is returned as is, with no copy and
            // no change of ownership.
            if (this.BitmapFrame is TBitmapFrame r)
            {
                result = r;
                return true;
            }

            // Converting builds a new frame from the current one; only on success is the old frame
            // disposed and replaced, so on failure the container still holds the original.
            result = new TBitmapFrame();
            if (result.Init(this.BitmapFrame, arrayPool))
            {
                (this.BitmapFrame as IDisposable)?.Dispose();
                // From here on the container owns the converted frame, and disposing the container
                // disposes it.
                this.BitmapFrame = result;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Clones this.
        /// </summary>
        /// <returns>The clone of this instance.</returns>
        public IBitmapFrameContainer Clone() => new BitmapFrameContainer(this.BitmapFrame.Clone(pixelFormat: default, pixelFormatConverter: default, arrayPool: this.arrayPool), this.arrayPool);

        /// <summary>
        /// Releases resources.
        /// </summary>
        public void Dispose() => (this.BitmapFrame as IDisposable)?.Dispose();
    }
}
