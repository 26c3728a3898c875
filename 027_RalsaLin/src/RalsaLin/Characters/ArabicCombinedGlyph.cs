/*
 * Describes a two-character ligature: the inherited Code is the first character, NextCode the
 * second, and the inherited form fields hold the ligature's forms.
 */
namespace RalsaLin.Characters
{
    class ArabicCombinedGlyph : ArabicGlyph
    {
        public ArabicCombinedGlyph(char code, char nextCode, char isolated, char initial, char medial, char final)            
            : base(code, isolated, initial, medial, final)
        {
            NextCode = nextCode;
        }

        public char NextCode { get; set; }
    }
}
