/*
 * Holds a drawing's name, description, title and hidden flag. A drawing is treated as having
 * metadata only when at least one of these is set.
 */
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document.Drawing
{
    public sealed class DrawingMetadata
    {
        public string Name { get; set; }

        public string Description { get; set; }

        public string Title { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool Hidden { get; set; }

        internal DrawingMetadata()
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                // Null and empty strings count equally as unset, and a hidden flag alone makes the
                // metadata non-empty.
                return string.IsNullOrEmpty(this.Name) && string.IsNullOrEmpty(this.Description) && string.IsNullOrEmpty(this.Title) && !this.Hidden;
            }
        }

        internal DrawingMetadata Clone()
        {
            // Strings are shared by reference, which is harmless because strings are immutable.
            return new DrawingMetadata()
            {
                Name = this.Name,
                Description = this.Description,
                Title = this.Title,
                Hidden = this.Hidden
            };
        }

        public override string ToString()
        {
            // The hidden flag is not part of this text.
            return string.Format(CultureInfo.InvariantCulture, "Name = {0}, Description = {1}, Title = {2}", this.Name, this.Description, this.Title);
        }
    }
}
