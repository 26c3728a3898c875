using System.Globalization;

namespace RalsaLin.Document.Drawing
{
    /// <summary>
    /// Represents a transformation applied to a shape.
    /// </summary>
    public sealed class Transform
    {
        internal Transform()
        {
        }

        /// <summary>
        /// Gets or sets a value that specifies how much a shape is rotated.
        /// </summary>
        public double Rotation { get; set; }

        /// <summary>
        /// Gets or sets a value that specifies whether a shape is horizontally flipped.
        /// </summary>
        public bool FlipHorizontal { get; set; }

        /// <summary>
        /// Gets or sets a value that specifies whether a shape is vertically flipped.
        /// </summary>
        public bool FlipVertical { get; set; }

        /// <summary>
        /// Returns a string representation of the current object.
        /// </summary>
        public override string ToString()
        {
            // The invariant culture keeps the rotation's decimal separator the same on every
            // machine.
            return string.Format(
                CultureInfo.InvariantCulture,
                "Rotation = {0}, FlipHorizontal = {1}, FlipVertical = {2}",
                Rotation,
                FlipHorizontal,
                FlipVertical);
        }

        /// <summary>
        /// A shallow copy is enough here because every field is a value type.
        /// </summary>
        internal Transform Clone()
        {
            return (Transform)MemberwiseClone();
        }
    }
}
