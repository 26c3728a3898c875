/*
 * Formats a fixed counter value given at construction. A hidden field returns an empty string,
 * which the base class uses as the field text, so nothing is shown. Otherwise Value is formatted,
 * with no range check.
 */
namespace External.Rendering.DocumentObjectModel.Fields
{
    internal sealed class SequentialField : NumericFieldBase
    {
        internal SequentialField(int value, bool hidden)
        {
            Value = value;
            Hidden = hidden;
        }

        public int Value { get; }
        public bool Hidden { get; }

        protected override string GetValue(bool isRenderingPhase, FieldInfos fieldInfos, FormattedDocument formattedDocument, ref PageSetup pageSetup, ref string pageNumberFormat, ref string chapter, ref int number)
        {
            number = Value;

            if (Hidden)
                return string.Empty;

            return null;
        }
    }
}
