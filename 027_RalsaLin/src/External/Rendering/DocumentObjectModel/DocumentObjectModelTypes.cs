// Written from its callers in this library (no copy of it stands in the sources).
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

    /// <summary>A footnote: the elements of its text, kept in the paragraph where it is referenced.</summary>
    internal sealed class Footnote : ParagraphElement, IParagraphElementsContainer
    {
        public Footnote()
        {
            Elements = new ParagraphElements(this);
        }

        public ParagraphElements Elements { get; }
    }

    internal sealed class ParagraphBorders : Borders
    {
    }

    internal sealed class PageBorders : Borders
    {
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
