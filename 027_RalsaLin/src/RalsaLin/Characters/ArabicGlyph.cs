/*
 * Holds one Arabic letter and its presentation forms; a form set to '\0' means the letter has no
 * such form, which the converter reads as the letter being unable to join on that side.
 */
namespace RalsaLin.Characters
{
    class ArabicGlyph
    {
        public ArabicGlyph(char code, char isolated, char initial, char medial, char final)
        {
            Code = code;
            Isolated = isolated;
            Initial = initial;
            Medial = medial;
            Final = final;
        }

        public char Code { get; set; }

        public char Isolated { get; set; }

        public char Initial { get; set; }

        public char Medial { get; set; }

        public char Final { get; set; }

        private string DebuggerDisplay { get { return string.Format("{0}/0x{1:X}", (ushort)Code, (ushort)Code); } }
    }
}
