namespace External.Fixed.StructureRecognition
{
    using External.Fixed.Structure;

    /// <summary>
    /// The block visual interface.
    /// </summary>
    internal interface IBlockVisual
    {
        /// <summary>
        /// Gets the element alignment.
        /// </summary>
        Align Alignment { get; }

        /// <summary>
        /// Gets the element bounds.
        /// </summary>
        Rectangle Bounds { get; }

        /// <summary>
        /// The space indent from indicated available area.
        /// </summary>
        /// <param name="availableBounds">The available area for block visual.</param>
        void SetSpaceIndent(Rectangle availableBounds);
    }
}
