/*
 * Supplies the current section number. Zero or less is returned as the literal text "XX" instead
 * of a formatted number.
 */
namespace External.Rendering.DocumentObjectModel.Fields
{
    internal sealed class SectionField : NumericFieldBase
    {
        protected override string GetValue(bool isRenderingPhase, FieldInfos fieldInfos, FormattedDocument formattedDocument, ref PageSetup pageSetup, ref string pageNumberFormat, ref string chapter, ref int number)
        {
            number = fieldInfos.section;

            return number <= 0 ? "XX" : null;
        }
    }
}
