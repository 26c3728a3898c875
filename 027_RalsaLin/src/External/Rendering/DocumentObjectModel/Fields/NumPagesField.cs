/*
 * Supplies the total page count as the number to format. A count of zero or less is returned as
 * the literal text "XX" instead.
 */
namespace External.Rendering.DocumentObjectModel.Fields
{
    internal sealed class NumPagesField : NumericFieldBase
    {
        protected override string GetValue(bool isRenderingPhase, FieldInfos fieldInfos, FormattedDocument formattedDocument, ref PageSetup pageSetup, ref string pageNumberFormat, ref string chapter, ref int number)
        {
            number = fieldInfos.numPages;

            return number <= 0 ? "XX" : null;
        }
    }
}
