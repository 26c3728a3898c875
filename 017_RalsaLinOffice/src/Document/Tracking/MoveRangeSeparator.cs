/*
 * Marks the start or end of a moved range, on either the from side or the to side. It carries an
 * id, a name, an author and a date. Cloning rebuilds the marker in a target document, and visitors
 * reach it through Accept.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.Tracking
{
    public class MoveRangeSeparator : Inline
    {
        static Random random = new Random();

        public MoveRangeSeparator(DocumentModel document, bool isStart, bool isFrom, string id, string name) : base(document)
        {
            this.Id = random.Next(100, 1000000).ToString(System.Globalization.CultureInfo.InvariantCulture);
            this.Name = new Guid().ToString();

            this.IsStart = isStart;
            this.IsFrom = isFrom;
            // The values passed in become the final Id and Name.
            this.Id = id;
            this.Name = name;
        }

        public string Id { get; }

        public string Author { get; set; }

        public DateTime Date { get; set; }

        public string Name { get; }

        public bool IsStart { get; }

        public bool IsFrom { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType => ElementType.MoveRangeSeparator;


        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // The copy keeps the same Id and Name. Author and Date are copied separately because
            // the constructor doesn't take them.
            var retval = new MoveRangeSeparator(destinationDocument, this.IsStart, this.IsFrom, this.Id, this.Name);
            retval.Author = this.Author;
            retval.Date = this.Date;
            return retval;
        }

        internal override void Accept(IElementVisitor visitor)
        {
            // This dispatches to the visitor's MoveRangeSeparator overload.
            visitor.Visit(this);
        }
    }
}
