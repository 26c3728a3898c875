/*
 * Keeps the parts of one package, keyed by part name with case ignored, and creates new parts
 * through the package's CreatePartCore. For writable packages it also keeps a counter per base
 * name, so numbered part names get sequential numbers.
 */
namespace RalsaLin.Office.Packaging
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using RalsaLin.Office.Collections;

    sealed class PartCollection : AddOnlyKeyedCollection<string, Part>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly Package package;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IDictionary<string, int> numberedNames;

        internal PartCollection(Package package)
            : base(StringComparer.OrdinalIgnoreCase)
        {
            this.package = package;

            if (!this.package.IsReadOnly)
            {
                this.numberedNames = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            }
        }

        public Part Add(string partNameHint, string contentType, bool compressed, bool updateName, bool forceNumbering = false)
        {
            Part part;

            if (updateName)
            {
                string basePartName;

                bool numbered;

                string extension;

                PartNameHelper.GetComponents(partNameHint, out basePartName, out numbered, out extension);

                // A hint's own digits are replaced, not kept. "/xl/worksheets/sheet7.xml" splits
                // into "/xl/worksheets/sheet" and ".xml", so the first such call yields
                // "sheet1.xml" and the next yields "sheet2.xml".
                if (numbered || forceNumbering)
                {
                    partNameHint = basePartName + this.GetNextNumber(basePartName).ToString() + extension;
                }

                // Numbered names are always added. Other names, including force-numbered ones,
                // reuse any part that already has that name, so repeated "/docProps/core.xml"
                // hints return one part.
                if (numbered || !this.TryGet(partNameHint, out part))
                {
                    this.AddCore(part = this.package.CreatePartCore(partNameHint, contentType, compressed));
                }
            }
            else
            {
                this.AddCore(part = this.package.CreatePartCore(partNameHint, contentType, compressed));
            }

            return part;
        }

        int GetNextNumber(string basePartName)
        {
            int number;

            // For each base name, compared with case ignored, the counter starts at 1 and rises by
            // one per call.
            if (this.numberedNames.TryGetValue(basePartName, out number))
            {
                this.numberedNames[basePartName] = ++number;
            }
            else
            {
                this.numberedNames.Add(basePartName, number = 1);
            }

            return number;
        }

        protected override string GetKeyForItem(Part item)
        {
            return item.Name;
        }
    }
}
