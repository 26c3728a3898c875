namespace RalsaLin.Drawing
{
    /// <summary>
    /// Represents a solid color space, such as RGB or CMYK.
    /// </summary>
    internal abstract class SolidColorSpace : ColorSpace
    {
        protected SolidColorSpace()
        {
        }

        /// <summary>
        /// Sealed so that every solid space reports solid, whatever its subclass.
        /// </summary>
        public sealed override bool IsSolid => true;

        /// <summary>
        /// Returns a value indicating if it is a device color space.
        /// </summary>
        public abstract bool IsDevice { get; }

        /// <summary>
        /// Converts the specified color to an array of components that is appropriate for this color space.
        /// </summary>
        /// <param name="color">The color to convert.</param>
        /// <param name="components">The color components to store the result in.</param>
        /// <param name="convertContext">The color context used by the conversion.</param>
        public abstract bool Convert(Color color, double[] components, IColorConvertContext convertContext = null);
    }
}
