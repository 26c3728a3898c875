/*
 * Represents a text node whose content is entity-decoded once on construction and can then grow at
 * either end through a single string buffer.
 */
using System;
using System.Text;

namespace RalsaLin.Html
{
    internal sealed class HtmlText : HtmlNode
    {
        private readonly StringBuilder text;
        
        /// <summary>
        /// Null or empty text is rejected before decoding.
        /// </summary>
        public HtmlText(string text)
        {
            if (String.IsNullOrEmpty(text))
            {
                throw new ArgumentException("Argument cannot be null or empty.", "text");
            }

            this.text = new StringBuilder(HtmlUtility.HtmlDecode(text));
        }

        public override HtmlNodeType NodeType
        {
            get { return HtmlNodeType.Text; }
        }

        /// <summary>
        /// Builds a new string from the buffer on each read.
        /// </summary>
        public string Text
        {
            get
            {
                return this.text.ToString();
            }
        }

        /// <summary>
        /// Appended and prepended strings go in as given, without the decoding the constructor
        /// applies.
        /// </summary>
        public void Append(string str)
        {
            this.text.Append(str);
        }

        public void Prepend(string str)
        {
            this.text.Insert(0, str);
        }
    }
}
