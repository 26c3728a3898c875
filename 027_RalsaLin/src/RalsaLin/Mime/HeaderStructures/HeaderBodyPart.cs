using System;

namespace RalsaLin.Mime.HeaderStructures
{
    /// <summary>
    /// Represents header body part.
    /// </summary>
    internal class HeaderBodyPart<T> : IHeaderBodyPart
    {
        /// <summary>
        /// Length if this body part.
        /// </summary>
        public int Length { get; private set; }

        /// <summary>
        /// Gets previous body part.
        /// </summary>
        public IHeaderBodyPart Previous { get; set; }

        /// <summary>
        /// Gets next body part.
        /// </summary>
        public IHeaderBodyPart Next { get; set; }

        /// <summary>
        /// Value of body part.
        /// </summary>
        public T Value { get; private set; }

        public HeaderBodyPart(T value) : this(value, -1, null)
        {
        }

        public HeaderBodyPart(T value, int length) : this(value, length, null)
        {
        }

        public HeaderBodyPart(T value, int length, Func<T, string> formatter)
        {
            if(formatter != null) {
                this.formatter = formatter;
            }
            // Update runs after the formatter is set, because it may use it to compute Length.
            this.Update(value, length);
        }

        public Func<T, string> Formatter
        {
            get { return this.formatter; }
        }

        public void Update(T value)
        {
            this.Update(value, -1);
        }

        /// <summary>
        /// Replaces current value.
        /// </summary>
        public void Update(T value, int length)
        {
            if(object.ReferenceEquals(value, null)) {
                throw new ArgumentNullException("value");
            }
            // A length below 1 means the formatted text length is used, e.g. -1 with "abc" gives
            // 3.
            this.Length = length < 1 ? this.formatter(value).Length : length;
            this.Value = value;
        }

        /// <summary>
        /// Returns body part as string.
        /// </summary>
        public override string ToString()
        {
            return this.formatter(this.Value);
        }

        private readonly Func<T, string> formatter = DefaultFormatter;

        /// <summary>
        /// Default formatter.
        /// </summary>
        public static string DefaultFormatter<TValue>(TValue value){
            return value.ToString();
        }
    }
}
