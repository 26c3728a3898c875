/*
 * Shared base for the ODF style wrappers built while reading, holding names, the parent name, the
 * outline level and the document-model Style they map to. The generic subclass adds a typed Parent
 * and MergeWithParent, which resolves each style after its parent, so FillStyles sees the parent
 * already filled.
 */
using System;
using System.Linq;
using SDM = RalsaLin.Office.Document.Models;

namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal abstract class OdtStyleBase
    {
        private string _displayName;

        public string MasterPageName { get; set; }

        public string Name { get; set; }

        public string DisplayName { get { return _displayName ?? Name; } set { _displayName = value; } }

        public string ParentName { get; set; }

        public string DefaultOutlineLevel { get; set; }

        public SDM.Style Style { get; set; }

       public abstract SDM.Style CreateStyle(SDM.DocumentModel document);

        public abstract void Freeze();

        /// <summary>
        /// Get unique style name
        /// </summary>
        public string GetUniqueStyleName(SDM.DocumentModel document)
        {
            if (Name == null) return null;
            var name = Name;
            var cnt = 0;
            // The counter is appended to the original Name, starting at 0: with P1 and P10 taken,
            // P1 becomes P11.
            while (document.Styles.Contains(name))
            {
                name = Name + cnt.ToString();
                cnt++;
            }
            return name;
        }
    }

    internal abstract class OdtStyleBase<T> : OdtStyleBase where T : OdtStyleBase<T>
    {
        private bool isMerged = false;

        public T Parent { get;set; }

        /// <summary>
        /// Merge all parent and get values
        /// </summary>
        public void MergeWithParent(SDM.DocumentModel document, OdtReaderContext context)
        {
            // The flag is set before the parent is visited, so each style is filled only once and
            // a parent chain that loops back stops instead of recursing. Styles with no Name are
            // marked but never filled.
            if (isMerged) return;
            isMerged = true;
            if (Name == null) return;
            if (Parent?.isMerged == false) Parent.MergeWithParent(document, context);
            FillStyles(document, context);
        }

        protected abstract void FillStyles(SDM.DocumentModel document, OdtReaderContext context);
    }
}
