using System;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document
{

    internal sealed class Fonts
    {
        readonly IFontsDataProvider provider;

        internal Fonts(IFontsDataProvider provider)
        {
            this.provider = provider;
        }


        /// <summary>
        /// Gets the font hint.
        /// </summary>
        /// <value>The hint.</value>
        public FontHint Hint
        {
            // Resolved on every access, so FontName reflects the current hint each time it is
            // read.
            get { return provider.ResolveHint(); }
        }

        /// <summary>
        /// Gets or sets the font name which will be used for characters in ASCII range
        /// </summary>
        /// <value>The ASCII font name.</value>
        public string ASCII
        {
            get
            {
                return provider.Resolve(x => x.ASCII);
            }

            set
            {
                provider.Set(x => x.SetASCII(value));
            }
        }

        /// <summary>
        /// Gets or sets the font name which will be used for characters in extended range
        /// </summary>
        /// <value>The "high ANSI" font name.</value>
        public string HighANSI
        {
            get
            {
                return provider.Resolve(x => x.HighANSI);
            }

            set
            {
                provider.Set(x => x.SetHighANSI(value));
            }
        }

        /// <summary>
        /// Gets or sets the font name which will be used for characters in East Asian range
        /// </summary>
        /// <value>The East Asian font name.</value>
        public string EastAsian
        {
            get
            {
                return provider.Resolve(x => x.EastAsian);
            }

            set
            {

                provider.Set(x => x.SetEastAsian(value));
            }
        }

        /// <summary>
        /// Gets or sets the font name which will be used for characters in Complex Script range
        /// </summary>
        /// <value>The Complex Script font name.</value>
        public string ComplexScript
        {
            get
            {
                return provider.Resolve(x => x.CS);
            }

            set
            {
                provider.Set(x => x.SetCS(value));
            }
        }

        /// <summary>
        /// Gets or sets the font name. Font name returned is computed translating unicode ranges
        /// to font name (ASCII,EastAsian or ComplexScript) using <see cref="Hint"/>.
        /// </summary>
        /// <value>The name of the font.</value>
        public string FontName
        {
            get
            {
                // Each hint puts its own script slot first, then falls back through the others.
                // E.g. with hint EastAsia, EastAsian "" and ASCII "Arial", the result is "Arial".
                switch (Hint)
                {
                    case FontHint.EastAsia:
                        // The last slot is returned without filtering, so the result may be empty
                        // or null when all four are unset.
                        return GetValueOrNull(EastAsian) ?? GetValueOrNull(ASCII) ?? GetValueOrNull(HighANSI) ?? ComplexScript;
                    case FontHint.ComplexScript:
                        return GetValueOrNull(ComplexScript) ?? GetValueOrNull(ASCII) ?? GetValueOrNull(HighANSI) ?? EastAsian;
                    default:
                        return GetValueOrNull(ASCII) ?? GetValueOrNull(HighANSI) ?? GetValueOrNull(EastAsian) ?? ComplexScript;
                }
            }
            set
            {
                // Replaces the whole fonts data with a new instance built from one name, rather
                // than setting a single slot.
                provider.Set(x => new FontsData(value));
            }
        }

        /// <summary>
        /// Normalizes empty to null so the ?? chains above skip empty names as well as missing
        /// ones.
        /// </summary>
        private static string GetValueOrNull(string value)
        {
            if (!string.IsNullOrEmpty(value))
                return value;
            return null;
        }

        /// <summary>
        /// Determines whether the specified <see cref="Object"/> is equal to the current <see cref="Object"/>.
        /// </summary>
        /// <returns>
        /// true if the specified object is equal to the current object; otherwise, false.
        /// </returns>
        /// <param name="obj">Another object to compare to.</param>
        /// <filterpriority>2</filterpriority>
        public override bool Equals(object obj)
        {
            // Equality is defined through the operator, i.e. by the underlying provider's
            // Provider, not by this wrapper instance.
            return this == obj as Fonts;
        }

        /// <summary>
        /// Serves as a hash function for a particular type.
        /// </summary>
        /// <returns>
        /// A hash code for the current <see cref="Object"/>.
        /// </returns>
        /// <filterpriority>2</filterpriority>
        public override int GetHashCode()
        {
            // Hashes the same object that == compares, keeping Equals and GetHashCode consistent.
            return provider.Provider.GetHashCode();
        }

        /// <summary>
        /// Implements the operator ==.
        /// </summary>
        /// <param name="first">The first.</param>
        /// <param name="second">The second.</param>
        /// <returns>
        /// The result of the operator.
        /// </returns>
        public static bool operator ==(Fonts first, Fonts second)
        {
            // Two nulls are equal, and one null is never equal to a non-null instance.
            return ReferenceEquals(first, second) || !ReferenceEquals(first, null) && !ReferenceEquals(second, null) && first.provider.Provider == second.provider.Provider;
        }

        /// <summary>
        /// Implements the operator !=.
        /// </summary>
        /// <param name="first">The first.</param>
        /// <param name="second">The second.</param>
        /// <returns>
        /// The result of the operator.
        /// </returns>
        public static bool operator !=(Fonts first, Fonts second)
        {
            return !(first == second);
        }
    }
}
