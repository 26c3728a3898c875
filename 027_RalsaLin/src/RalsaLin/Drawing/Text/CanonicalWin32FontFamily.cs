/*
 * Groups glyph typefaces under one Win32 family name, indexed by style simulation; the constructor
 * claims only typefaces not already owned by a Win32 family, so a shared typeface stays with the
 * first family.
 */
namespace RalsaLin.Drawing.Text
{
    internal sealed class CanonicalWin32FontFamily
    {
        internal int FamilyNameCount;

        private readonly CanonicalGlyphTypeface[] typefaces;

        public string FamilyName { get; }

        internal CanonicalWin32FontFamily(string familyName, CanonicalGlyphTypeface[] typefaces)
        {
            this.FamilyName = familyName;
            for (var i = 0; i < typefaces.Length; i++)
            {
                var typeface = typefaces[i];
                if (typeface.Win32FontFamily is null)
                {
                    typeface.SetWin32FontFamily(this);
                }
            }

            this.typefaces = typefaces;
        }

        /// <summary>
        /// The array position is the numeric StyleSimulations value.
        /// </summary>
        public CanonicalGlyphTypeface this[StyleSimulations win32Styles] => this.typefaces[(int)win32Styles];

        public sealed override string ToString() => this.FamilyName;
    }
}
