/*
 * Add-only collection of parts keyed by name, with names compared ignoring case. Writable packages
 * also get a counter per base name, which hands out unique numbers for numbered name hints.
 */
using System.Diagnostics;
using System.Collections.Generic;
using System;
using RalsaLin.Collections;

namespace RalsaLin.Packaging
{
    internal sealed class PartCollection : AddOnlyKeyedCollection<string, Part>
    {
        internal PartCollection(Package package) : base(StringComparer.OrdinalIgnoreCase)
        {
            this.package = package;
            if (!this.package.IsReadOnly)
            {
                numberedNames = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            }
        }
        /// <summary>
        /// With updateName, "/xl/sheet1.xml" splits into "/xl/sheet" and ".xml" and is numbered, so
        /// it always creates a new part: "/xl/sheet1.xml", then "/xl/sheet2.xml", and so on. An
        /// unnumbered hint such as "/docProps/core.xml" returns the existing part of that name or
        /// creates one. Without updateName, the hint is used as given.
        /// </summary>
        public Part Add(string partNameHint, string contentType, bool compressed, bool updateName, bool forceNumbering = false)
        {
            Part part;

            if (updateName)
            {
                string basePartName;
                bool numbered;
                string extension;

                PartNameHelper.GetComponents(partNameHint, out basePartName, out numbered, out extension);
                if (numbered || forceNumbering)
                    partNameHint = basePartName + this.GetNextNumber(basePartName).ToString() + extension;
                if (numbered || !this.TryGet(partNameHint, out part))
                {
                    this.AddCore(part = this.package.CreatePartCore(partNameHint, contentType, compressed));
                }
            }
            else
            {
                this.AddCore(part = package.CreatePartCore(partNameHint, contentType, compressed));
            }
            return part;
        }

        /// <summary>
        /// The counter only exists for writable packages. The first request for a base returns 1
        /// and later ones return 2, 3 and so on. The digits in the hint are ignored, so
        /// "/xl/sheet5.xml" becomes "/xl/sheet1.xml" on first use.
        /// </summary>
        int GetNextNumber(string basePartName)
        {
            int number;
            if (numberedNames.TryGetValue(basePartName, out number))
            {
                numberedNames[basePartName] = ++number;
            }
            else
            {
                numberedNames.Add(basePartName, number = 1);
            }
            return number;
        }

        /// <summary>
        /// Counts the numbers already handed out for each base part name. It is null for read-only
        /// packages.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IDictionary<string, int> numberedNames;

        protected override string GetKeyForItem(Part item) => item.Name;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly Package package;
    }
}
