namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a typed collection of <see cref="Section"/> items.
    /// </summary>
    public sealed class SectionCollection : ElementCollection<Section>
    {
    }
}
