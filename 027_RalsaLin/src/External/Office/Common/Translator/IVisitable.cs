namespace External.Office.Common.Translator
{
    /// <summary>
    /// Visitable interface for general mapping or conversion.
    /// </summary>
    internal interface IVisitable
    {
        /// <summary>
        /// Maps each components to next level/type of object.
        /// </summary>
        /// <typeparam name="T">The mapping component type.</typeparam>
        /// <param name="mapping">The indicated mapping interface.</param>
        void Convert<T>(T mapping);
    }
}
