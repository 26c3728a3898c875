using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel
{
    internal interface IDocumentElementsContainer
    {
        DocumentElements Elements { get; }
    }

    internal interface IBlockParent
    {
    }

    /// <summary>An object that holds paragraph elements: a paragraph, a hyperlink, a formatted text, a footnote.</summary>
    internal interface IParagraphElementsContainer
    {
        ParagraphElements Elements { get; }
    }

    /// <summary>An element of a paragraph, linked to its neighbours in the element list that holds it.</summary>
    internal abstract class ParagraphElement : DocumentObjectLinkedListNode<ParagraphElement>
    {
        private ParagraphElements parentCollection;

        public ParagraphElements ParentCollection => parentCollection;

        private protected sealed override DocumentObjectLinkedList<ParagraphElement> ParentLinkedList => parentCollection;

        private protected sealed override DocumentObjectCollection ParentCollectionCore => parentCollection;

        internal void SetParentCollection(ParagraphElements value) => parentCollection = value;
    }

    /// <summary>A footnote: the blocks of its text, kept in the paragraph where it is referenced, and its mark.</summary>
    internal sealed class Footnote : ParagraphElement, IDocumentElementsContainer, IParagraphElementsContainer
    {
        public Footnote()
        {
            Elements = new DocumentElements(this);
            MarkText = new ParagraphElements(this);
        }

        /// <summary>The blocks of the note's text, formatted at the foot of the page.</summary>
        public DocumentElements Elements { get; }

        /// <summary>The note's mark, shown where the note is referenced.</summary>
        public ParagraphElements MarkText { get; }

        ParagraphElements IParagraphElementsContainer.Elements => MarkText;

        /// <summary>Whether the notes of a page go right below its text rather than at the page's bottom.</summary>
        public bool FormatBelowContent { get; set; }

        /// <summary>The note type as the document names it ("separator", "continuationSeparator", or none for a normal note).</summary>
        public string Type { get; set; }

        /// <summary>The note drawn as separator above the first note of a page; null draws the default separator.</summary>
        public Footnote SeparatorNote { get; set; }
    }

    internal sealed class ParagraphBorders : Borders
    {
        /// <summary>The paragraph is the first of paragraphs that share one border frame.</summary>
        public bool IsFirstInBorderGroup { get; set; }

        /// <summary>The paragraph is neither first nor last of paragraphs that share one border frame.</summary>
        public bool IsInTheMiddleOfBorderGroup { get; set; }

        /// <summary>The paragraph is the last of paragraphs that share one border frame.</summary>
        public bool IsLastInBorderGroup { get; set; }

        /// <summary>How far the side borders and shading reach above the paragraph where it has no top border.</summary>
        public double BorderExtentTop { get; set; }

        /// <summary>How far the side borders and shading reach below the paragraph where it has no bottom border.</summary>
        public double BorderExtentBottom { get; set; }
    }

    internal sealed class PageBorders : Borders
    {
        /// <summary>True: the first page of a section only; false: every page but the first; null: every page.</summary>
        public bool? ApplyToFirstPage { get; set; }

        public bool MeasureFromEdgeOfPage { get; set; }

        public bool AlwaysDisplayInFront { get; set; }

        public bool SurroundHeader { get; set; }

        public bool SurroundFooter { get; set; }
    }

    internal enum TabPositioningBase
    {
        Margin,
        Indent,
    }

    internal enum VerticalAlignment
    {
        Top,
        Center,
        Bottom,
    }

    internal enum OutlineLevel
    {
        BodyText,
        Level1,
        Level2,
        Level3,
        Level4,
        Level5,
        Level6,
        Level7,
        Level8,
        Level9,
    }

    internal enum LineSpacingRule
    {
        Single,
        OnePtFive,
        Double,
        AtLeast,
        Exactly,
        Multiple,
        Grid,
    }

    internal enum LineNumberRestartSetting
    {
        None,
        NewPage,
        NewSection,
        Continuous,
    }
}
