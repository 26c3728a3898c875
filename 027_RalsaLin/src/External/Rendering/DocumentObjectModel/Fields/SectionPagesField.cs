/*
 * Supplies the page count of the current section. Zero or less yields the literal text "XX"
 * instead of a formatted number.
 */
namespace External.Rendering.DocumentObjectModel.Fields
{
    internal sealed class SectionPagesField : NumericFieldBase
    {
        protected override string GetValue(bool isRenderingPhase, FieldInfos fieldInfos, FormattedDocument formattedDocument, ref PageSetup pageSetup, ref string pageNumberFormat, ref string chapter, ref int number)
        {
            number = fieldInfos.sectionPages;

            return number <= 0 ? "XX" : null;
        }
    }
}
