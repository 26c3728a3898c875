/*
 * Page-level border set built on MultipleBorders, with the owning PageSetup as provider. Reads go
 * through GetPageBorder and writes go through SetPageBorders, for the four page sides only. The
 * first-page mode and two display flags live here. The header, footer and alignment options live
 * in the document settings, reached through PageSetup, then Section, then Document.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using External.Fixed.Structure;

namespace RalsaLin.Document
{
    public sealed class PageBorders : MultipleBorders
    {
        /// <summary>
        /// These are the only sides the base class accepts for page borders.
        /// </summary>
        internal static readonly SingleBorderType[] supportedBorderTypes = { SingleBorderType.Top, SingleBorderType.Left, SingleBorderType.Bottom, SingleBorderType.Right, };

        /// <summary>
        /// There are three states: null applies to all pages, true to the first page only, and
        /// false to all pages except the first.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool? firstPage;

        public bool MeasureFromEdgeOfPage { get; set; } = true;

        public bool AlwaysDisplayInFront { get; set; } = true;

        /// <summary>
        /// The page setup's border getter and setter are handed to the base class, so border data
        /// is stored in the PageSetup, not here.
        /// </summary>
        internal PageBorders(PageSetup pageSetup)
            : base(pageSetup, supportedBorderTypes, pageSetup.GetPageBorder, pageSetup.SetPageBorders)
        { }

        public bool ApplyToFirstPageOnly
        {
            get => firstPage.GetValueOrDefault();
            // Assigning false clears the mode to null even if the other mode was set. For example,
            // after ApplyToAllExceptFirstPage = true, setting ApplyToFirstPageOnly = false turns
            // both off.
            set => firstPage = value ? (bool?)true : null;
        }

        public bool ApplyToAllExceptFirstPage
        {
            get => firstPage.HasValue && !firstPage.Value;
            // Assigning false resets the mode to all pages, even when first-page-only was active.
            set => firstPage = value ? (bool?)false : null;
        }

        public bool AlignParagraphBordersAndTableEdgesWithPageBorder
        {
            // The getter reads without forcing settings into existence, so it returns false when
            // the document has none.
            get => GetSettings(false)?.AlignParagraphAndTableBordersWithPageBorder ?? false;
            // The setter throws when the page setup is not reachable from a document.
            set
            {
                var settings = GetSettings(true);
                if (settings != null)
                {
                    settings.AlignParagraphAndTableBordersWithPageBorder = value;
                }
                else throw new InvalidOperationException("Document settings cannot be accessed from this page borders either because page setup has been removed from the parent section or because section has been removed from the parent document.");
            }
        }

        public bool SurroundHeader
        {
            // The stored flag is inverted ("excludes header"), so with no settings the header
            // counts as surrounded.
            get => !(GetSettings(false)?.PageBorderExcludesHeader ?? false);
            set
            {
                var settings = GetSettings(true);
                if (settings != null)
                {
                    settings.PageBorderExcludesHeader = !value;
                }
                else throw new InvalidOperationException("Document settings cannot be accessed from this page borders either because page setup has been removed from the parent section or because section has been removed from the parent document.");
            }
        }

        public bool SurroundFooter
        {
            get => !(GetSettings(false)?.PageBorderExcludesFooter ?? false);
            set
            {
                var settings = GetSettings(true);
                if (settings != null)
                {
                    settings.PageBorderExcludesFooter = !value;
                }
                else throw new InvalidOperationException("Document settings cannot be accessed from this page borders either because page setup has been removed from the parent section or because section has been removed from the parent document.");
            }
        }

        /// <summary>
        /// Returns null when the page setup has no section or the section has no document. With
        /// editable false, Settings is read only when HasSettings is true, so a plain read does not
        /// go through Settings for a document without settings.
        /// </summary>
        private DocumentSettings GetSettings(bool editable)
        {
            var section = ((PageSetup)provider).Parent;
            if (section != null)
            {
                var document = section.Parent;
                if (document != null)
                {
                    if (editable)
                    {
                        return document.Settings;
                    }
                    else if (document.HasSettings)
                    {
                        return document.Settings;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// This builds one SingleBorder from the parts and applies it to every side named in
        /// borderTypes.
        /// </summary>
        public void SetBorders(MultipleBorderTypes borderTypes, BorderStyle borderStyle, Color borderColor, double borderWidth, int borderSpace)
        {
            SetBorders(borderTypes, new SingleBorder(borderStyle, borderColor, borderWidth, borderSpace));
        }

        /// <summary>
        /// Only the local options are copied here. The border data itself is carried by PageSetup's
        /// pageBordersData, and the document-level flags are not touched.
        /// </summary>
        internal void CloneOptionsTo(PageBorders destination)
        {
            destination.firstPage = firstPage;
            destination.MeasureFromEdgeOfPage = MeasureFromEdgeOfPage;
            destination.AlwaysDisplayInFront = AlwaysDisplayInFront;
        }
    }
}
