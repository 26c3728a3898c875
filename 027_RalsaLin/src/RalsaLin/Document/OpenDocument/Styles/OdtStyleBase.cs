/*
 * Common data of parsed ODT styles: names, parent and master page names, outline level and the
 * resulting document Style.
 */
using System;
using System.Linq;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.OpenDocument.Styles
{
    internal abstract class OdtStyleBase
    {
        private string _displayName;

        public abstract Style CreateStyle(DocumentModel document);

        public abstract void Freeze();

        public string MasterPageName { get; set; }

        public string Name { get; set; }

        public string DisplayName
        {
            // Falls back to Name when no display name is set.
            get { return this._displayName ?? this.Name; }
            set { this._displayName = value; }
        }

        public string ParentName { get; set; }

        public string DefaultOutlineLevel { get; set; }

        public Style Style { get; set; }

        public string GetUniqueStyleName(DocumentModel document)
        {
            // Appends a counter until the name is free. For Name P1 with P1 and P10 taken, the
            // result is P11. A null Name gives null.
            if (this.Name == null) return null;
            string name = this.Name;
            int counter = 0;
            while (document.Styles.Contains(name))
            {
                name = this.Name + counter.ToString();
                counter++;
            }

            return name;
        }
    }
}
