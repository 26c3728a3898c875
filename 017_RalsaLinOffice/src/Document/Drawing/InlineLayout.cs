using System.Diagnostics;
using System.Globalization;
using RalsaLin.Office.Drawing;

namespace RalsaLin.Office.Document.Drawing
{
    /// <summary>
    /// Inline layout information that describes the size, orientation, positioning, and wrapping behavior of a drawing object,
    /// relative to text flow within a document, specified as in line with text.
    /// See ECMA/IEC 29500 Part 1, 20.4.2.8 for more information.
    /// </summary>
    public sealed class InlineLayout : Layout
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="InlineLayout"/> class.
        /// </summary>
        /// <param name="size">The size of the drawing.</param>
        public InlineLayout(Size size)
            : base(size)
        {
        }



        /// <summary>
        /// Returns <c>true</c> if a drawing using this layout is floating; otherwise, <c>false</c>.
        /// </summary>
        public override bool IsFloating
        {
            // Inline drawings always flow with the text, so this layout is never floating.
            get { return false; }
        }



        /// <summary>
        /// Returns a string that represents the current <see cref="InlineLayout"/>.
        /// </summary>
        /// <returns>
        /// A string that represents the current <see cref="InlineLayout"/>.
        /// </returns>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get { return string.Format(CultureInfo.InvariantCulture, "Inline: Size = {0}", this.Size); }
        }

        protected override Layout CreateInstance()
        {
            // Only the size is passed here; transform, padding and relative size are copied
            // afterwards by CloneMembers when the layout is cloned.
            return new InlineLayout(this.Size);
        }
    }
}
