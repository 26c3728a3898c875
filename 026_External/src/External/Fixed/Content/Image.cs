namespace External.Fixed.Content
{
    /// <summary>
    /// The internal constructor keeps subclasses, such as BitmapImage, inside this assembly.
    /// </summary>
    abstract class Image
    {
        /// <summary>
        /// Initializes a new instance of the Image class.
        /// </summary>
        internal Image()
        {
        }
    }

    /// <summary>
    /// Represents an image as bitmap.
    /// </summary>
    sealed class BitmapImage : Image
    {
        /// <summary>
        /// The WPF bitmap source.
        /// </summary>
        readonly System.Windows.Media.Imaging.BitmapSource bitmapSource;

        /// <summary>
        /// Initializes a new instance of the BitmapImage class.
        /// </summary>
        public BitmapImage(System.Windows.Media.Imaging.BitmapSource bitmapSource)
        {
            // Stored as given, null included; readonly, so it cannot be replaced after
            // construction.
            this.bitmapSource = bitmapSource;
        }
    }
}
