using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Represents information about a symbol.
    /// </summary>
    [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "char", Justification = "char is not a type in this scope.")]
    [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0", Justification = "This class is not publicly exposed.")]
    public class CheckBoxSymbol
    {
        /// <summary>
        /// The constructor is internal, so instances come only from the library, such as the
        /// default checked and unchecked symbols.
        /// </summary>
        internal CheckBoxSymbol(char character, string fontName)
        {
            Character = character;
            FontName = fontName;
        }

        /// <summary>
        /// Gets or sets the character.
        /// </summary>
        [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "char")]
        public char Character { get; set; }

        /// <summary>
        /// Gets or sets the name of the font from which the symbol was taken.
        /// </summary>
        public string FontName { get; set; }

        /// <summary>
        /// This creates an independent copy, so a cloned control can change its symbols without
        /// touching the source control.
        /// </summary>
        internal CheckBoxSymbol Clone()
        {
            return new CheckBoxSymbol(Character, FontName);
        }
    }
}
