/*
 * An Image backed by a WPF BitmapSource, which the constructor stores as given.
 */
using System.Windows.Media.Imaging;

namespace External.Fixed.Content {
    sealed class BitmapImage : Image {
        private readonly BitmapSource bitmapSource;
        public BitmapImage(BitmapSource bitmapSource) {
            this.bitmapSource = bitmapSource;
        }
    }
}
