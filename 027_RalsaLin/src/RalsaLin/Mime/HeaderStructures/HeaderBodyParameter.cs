/*
 * Pairs a non-empty name with a header value and writes it as name=value. Value storage, length
 * and formatting come from HeaderBodyPart.
 */
using System;

namespace RalsaLin.Mime.HeaderStructures
{
    internal sealed class HeaderBodyParameter<T> : HeaderBodyPart<T>
    {
        public HeaderBodyParameter(string name, T value, int length) : this(name, value, length, null)
        {
        }

        /// <summary>
        /// A null formatter leaves the base's DefaultFormatter in place. A length below 1 is taken
        /// from the formatted value.
        /// </summary>
        public HeaderBodyParameter(string name, T value, int length, Func<T, string> formatter) : base(value, length, formatter)
        {
            if(string.IsNullOrEmpty(name)) {
                throw new ArgumentException("Name cannot be null or empty.", "name");
            }
            this.Name = name;
        }

        public override string ToString(){
            return (this.Name + '=') + base.ToString();
        }

        public string Name { get; private set; }
    }
}
