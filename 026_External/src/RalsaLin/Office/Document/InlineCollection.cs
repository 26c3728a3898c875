namespace RalsaLin.Office.Document
{
    using External.Compilation;

    /// <summary>
    /// Defines an ordered collection of items of <see cref="Inline"/>.
    /// </summary>
    public class InlineCollection : ElementCollection<Inline>
    {
    }
}
