/*
 * Maps characters in first..last to widths[ch - first], so 'B' with first 'A' reads widths[1];
 * outside that range it returns missing, which may be null.
 */
namespace External.Fixed.Content {
    sealed class CharWidthMap {
        private readonly char first;
        private readonly char last;
        private readonly double[] widths;
        private readonly double? missing;
        public CharWidthMap(char first, char last, double[] widths, double? missing) {
            this.first = first;
            this.last = last;
            this.widths = widths;
            this.missing = missing;
        }
        public double? this[char ch] { get { return ch < first || ch > last ? missing : widths[ch - first]; } }
    }
}
