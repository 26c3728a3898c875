namespace RalsaLin.Drawing
{
    /// <summary>
    /// Represents a pattern space, such as a shading pattern or a tiling pattern.
    /// </summary>
    internal abstract class PatternColorSpace : ColorSpace
    {
        /// <summary>
        /// Gets the transform of the pattern.
        /// </summary>
        public Matrix Transform { get; }

        protected PatternColorSpace(Matrix transform)
            => Transform = transform;

        /// <summary>
        /// Sealed so every pattern space reports non-solid, whatever its subclass.
        /// </summary>
        public sealed override bool IsSolid => false;
        public abstract PatternColorSpace SetTransform(Matrix transform);

        /// <summary>
        /// Combines the space type with the transform so that patterns of different kinds with
        /// equal transforms hash apart.
        /// </summary>
        public override int GetHashCode()
            => SpaceType.GetHashCode() ^ Transform.GetHashCode();

        /// <summary>
        /// Compares only the transform; subclasses must check their own state and the space type.
        /// </summary>
        protected bool Equals(PatternColorSpace other) => Transform == other.Transform;
    }
}
