/*
 * Holds the document metadata that the core-properties part reader fills and the writer
 * serializes. Text fields are plain strings and the three dates are nullable DateTimeOffset
 * values, all null until set. Keywords form a list in which each entry may carry its own language.
 * Keywords starts empty and is the only member that cannot be replaced.
 */
using System;
using System.Collections.ObjectModel;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Packaging
{
    internal sealed class CoreProperties
    {
        /// <summary>
        /// Pairs a keyword value with an optional language; a null Lang means the keyword has no
        /// language of its own.
        /// </summary>
        public struct Keyword
        {
            public string Value { get; }

            public string Lang { get; }

            public Keyword(string value, string lang)
            {
                Value = value;
                Lang = lang;
            }

            public Keyword(string value)
                : this(value, null)
            {
            }

            public override string ToString()
            {
                // Adds the language in parentheses only when one is set, so ("Budget", "en-US")
                // prints as Budget (en-US) and ("Budget") prints as Budget.
                string s = Value;
                if (Lang != null)
                {
                    s += " (" + Lang + ")";
                }
                return s;
            }
        }

        public sealed class KeywordCollection : Collection<Keyword>
        {
            /// <summary>
            /// Language of the list as a whole. The writer emits keywords in this language, or with
            /// none, as plain text, and gives keywords in any other language an element of their
            /// own.
            /// </summary>
            public string Lang { get; set; }

            public void Add(string value, string lang)
            {
                Add(new Keyword(value, lang));
            }

            public void Add(string value)
            {
                Add(new Keyword(value));
            }
        }

        public string Category { get; set; }

        public string ContentStatus { get; set; }

        public KeywordCollection Keywords { get; } = new KeywordCollection();

        public string LastModifiedBy { get; set; }

        public DateTimeOffset? LastPrinted { get; set; }

        public string Revision { get; set; }

        public string Version { get; set; }

        public string Creator { get; set; }

        public string Description { get; set; }

        public string Identifier { get; set; }

        public string Language { get; set; }

        public string Subject { get; set; }

        public string Title { get; set; }

        public DateTimeOffset? Created { get; set; }

        public DateTimeOffset? Modified { get; set; }
    }
}
