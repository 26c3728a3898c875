/*
 * Represents a processing-instruction node with a required target name and optional data that is
 * always stored trimmed.
 */
using System;

namespace RalsaLin.Html
{
    internal sealed class HtmlProcessingInstruction : HtmlNode
    {
        private string data;
        
        public string Target
        {
            get;
        }

        /// <summary>
        /// Target must be non-empty, and Data is assigned through its setter so it is trimmed here
        /// too.
        /// </summary>
        public HtmlProcessingInstruction(string target, string data)
        {
            if (String.IsNullOrEmpty(target))
            {
                throw new ArgumentException("Argument cannot be null or empty.", "target");
            }

            this.Target = target;
            this.Data = data;
        }

        public override HtmlNodeType NodeType
        {
            get { return HtmlNodeType.ProcessingInstruction; }
        }

        public string Data
        {
            get
            {
                return this.data;
            }
            // Null stays null, and other values lose leading and trailing white space.
            set
            {
                this.data = value?.Trim();
            }
        }
    }
}
