/*
 * Exposes the four script-specific font names (ASCII, high ANSI, East Asian, complex script) and
 * the font hint of one formatting source through an IFontsDataProvider. Reads go through
 * provider.Resolve, and writes go through provider.Set with a function that produces the updated
 * data. FontName picks a single name according to the hint. Two Fonts are equal when their
 * providers expose the same Provider under ==.
 */
namespace RalsaLin.Document
{
    using Document.StyleImplementation;

    internal sealed class Fonts
    {
        private readonly IFontsDataProvider provider;

        internal Fonts(IFontsDataProvider provider)
        {
            this.provider = provider;
        }

        /// <summary>
        /// Treats an empty string like null so it falls through the ?? chains in FontName.
        /// </summary>
        private static string GetValueOrNull(string value)
        {
            return string.IsNullOrEmpty(value) ? null : value;
        }

        public FontHint Hint
        {
            get
            {
                return provider.ResolveHint();
            }
        }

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

        public string FontName
        {
            get
            {
                FontHint hint = Hint;
                // The hint decides which name is tried first, and the last candidate is not
                // filtered, so it can come back empty. Example: with hint EastAsia, EastAsian ""
                // and ASCII "Arial", the result is "Arial". With any other hint and all four names
                // empty, the result is ComplexScript's "".
                if (hint == FontHint.EastAsia)
                {
                    return GetValueOrNull(EastAsian) ?? GetValueOrNull(ASCII) ?? GetValueOrNull(HighANSI) ?? ComplexScript;
                }
                if (hint == FontHint.ComplexScript)
                {
                    return GetValueOrNull(ComplexScript) ?? GetValueOrNull(ASCII) ?? GetValueOrNull(HighANSI) ?? EastAsian;
                }
                return GetValueOrNull(ASCII) ?? GetValueOrNull(HighANSI) ?? GetValueOrNull(EastAsian) ?? ComplexScript;
            }
            set
            {
                // A single name replaces the whole data through a new FontsData, rather than
                // setting one slot.
                provider.Set(x => new FontsData(value));
            }
        }

        public override bool Equals(object obj)
        {
            return this == (obj as Fonts);
        }

        public override int GetHashCode()
        {
            // The hash uses the same Provider that == compares, so equal instances hash alike.
            return provider.Provider.GetHashCode();
        }

        public static bool operator ==(Fonts first, Fonts second)
        {
            return ReferenceEquals(first, second) || ((object)first != null && (object)second != null && first.provider.Provider == second.provider.Provider);
        }

        public static bool operator !=(Fonts first, Fonts second)
        {
            return !(first == second);
        }
    }
}
