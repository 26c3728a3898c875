namespace External.Office.Common.Translator
{
    /// <summary>
    /// Mapping interface for visiting each components.
    /// </summary>
    /// <typeparam name="T">The concrete type of components mapping with.</typeparam>
    internal interface IMapping<T>
        where T : IVisitable
    {
        /// <summary>
        /// Applies concreted visiting and mapping method for each components.
        /// </summary>
        /// <param name="visited">The indicated components visit.</param>
        void Apply(T visited);
    }
}
