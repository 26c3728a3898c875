/*
 * Holds a page's margin, gutter, header and footer distances as plain settable values with no
 * validation. The defaults are 70.85 for the four margins, 35.4 for header and footer, and 0 for
 * the gutter. Clone makes an independent copy.
 */
namespace RalsaLin.Document
{
    public sealed class PageMargins
    {
        private double gutter;
        private double top = 70.85;
        private double bottom = 70.85;
        private double left = 70.85;
        private double right = 70.85;
        private double header = 35.4;
        private double footer = 35.4;

        public PageMargins()
        {

        }

        public double Top
        {
            get => top;
            set => top = value;
        }

        public double Bottom
        {
            get => bottom;
            set => bottom = value;
        }

        public double Left
        {
            get => left;
            set => left = value;
        }

        public double Right
        {
            get => right;
            set => right = value;
        }

        public double Gutter
        {
            get => gutter;
            set => gutter = value;
        }

        public double Header
        {
            get => header;
            set => header = value;
        }

        public double Footer
        {
            get => footer;
            set => footer = value;
        }

        /// <summary>
        /// A field-by-field copy, so a PageSetup clone does not share its margins object with the
        /// source.
        /// </summary>
        public PageMargins Clone()
        {
            return new PageMargins
            {
                Top = Top,
                Bottom = Bottom,
                Left = Left,
                Right = Right,
                Gutter = Gutter,
                Header = Header,
                Footer = Footer,
            };
        }
    }
}
