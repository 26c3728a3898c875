// Used by OpenXmlReader.ReadCommentsXml: reads the comments of comments.xml, each with its blocks,
// and keeps the relationships of that part that the model does not use.
using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    internal sealed class CommentReaderStrategy : BlockReaderStrategyBase
    {
        public CommentReaderStrategy(ReadContext readContext, string fileName)
            : base(readContext, int.MaxValue)
        {
            readContext.ReadRels("/word/" + fileName, Relationships);
        }

        /// <summary>
        /// Reads one w:comment: its id (which the comment ranges and references in the body point
        /// to), author, initials and date, and its blocks.
        /// </summary>
        public Comment ReadComment(XElement commentElement)
        {
            var comment = new Comment(Document);
            int id;
            if (int.TryParse(commentElement["id"], NumberStyles.Integer, CultureInfo.InvariantCulture, out id))
                comment.Id = id;
            comment.Author = commentElement["author"];
            comment.Initials = commentElement["initials"];
            DateTime date;
            if (DateTime.TryParse(commentElement["date"], CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                comment.Date = date;

            BlockContext.BeginBlockContent(comment.Blocks);
            ReadBlocks(commentElement, null, null, null);
            // Bookmarks or ranges left after the last paragraph stay in this comment.
            InlineContext.AddRemainingOrphanInlines();
            BlockContext.EndBlockContent();
            return comment;
        }

        /// <summary>Keeps the part's relationships whose targets the model does not read.</summary>
        protected override void PreserveRels()
        {
            var preservationData = Document.Tag as DocumentPreservationData;
            if (preservationData == null)
                return;

            foreach (KeyValuePair<string, Relationship> pair in Relationships)
            {
                bool supported;
                if (!SupportedParts.TryGetValue(ReadContext.RelativeDocumentRelsToAbsolute(pair.Value), out supported) || !supported)
                    preservationData.AddCommentsRelationship(pair.Key, pair.Value);
            }
        }

        /// <summary>Called once all comments are read, so their relationships are kept when asked.</summary>
        public void ReadEnd()
        {
            if (PreserveUnsupportedFeatures)
                PreserveRels();
        }
    }
}
