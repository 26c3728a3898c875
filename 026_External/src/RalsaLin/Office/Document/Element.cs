/*
 * Models a document element that lives either directly under a document or inside an element
 * collection, and finds its document, parent and markup context from that one link. The private
 * link holds either the document model or the owning collection. The document is read through the
 * collection's owner, so it walks up the parent chain. Moving an element between collections goes
 * through the parent-collection setter, which also calls the parent-change hook. Child lookup
 * filters the element's content range down to elements whose parent is this element, and can then
 * recurse.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Core.Diagnostics;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Visitors;
using Debugger = RalsaLin.Office.Core.Diagnostics.Debugger;

namespace RalsaLin.Office.Document;

[DebuggerDisplay("{DebuggerDisplayValue,nq}")]
public abstract class Element
{
    #region Fields

    /// <summary>
    /// Holds a DocumentModel while the element is detached and its owning ElementCollection while
    /// attached, so the document and the parent always come from this one field.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private IDocumentOrCollection documentOrCollection;

    #endregion

    #region Constructors

#pragma warning disable CS8618 // Non-nullable field 'documentOrCollection' must contain a value when exiting constructor. Consider declaring as nullable.

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal Element()
#pragma warning restore CS8618 // Non-nullable field 'documentOrCollection' must contain a value when exiting constructor. Consider declaring as nullable.
    {
        this.documentOrCollection = null!;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal Element(DocumentModel document)
    {
        Debugger.NotifyNull(document);

        this.documentOrCollection = document;
    }

    #endregion

    #region Properties

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected virtual string? DebuggerDisplay
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return null;
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    [Obfuscation(Exclude = true)]
    private string? DebuggerDisplayValue
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return this.DebuggerDisplay;
        }
    }

    public abstract ElementType ElementType
    {
        get;
    }

    public ContentRange Content
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return new ContentRange(this.Document, this);
        }
    }

    public virtual DocumentModel Document
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // An attached element asks its collection, which asks its own owner element, so the
            // lookup climbs the tree until it reaches an element whose link is the document
            // itself.
            if (this.documentOrCollection is ElementCollection parentCollection)
            {
                return ((IDocumentOrCollection)parentCollection).Document;
            }
            else
            {
                return (DocumentModel)this.documentOrCollection;
            }
        }
    }

    public ElementCollection? ParentCollection
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return this.documentOrCollection as ElementCollection;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal set
        {
            // The right side is evaluated before the assignment, so a null value re-links the
            // element to the document reached through its current collection, and it stays in the
            // same document after being detached.
            this.documentOrCollection = value ?? (IDocumentOrCollection)this.Document;
            this.OnParentChanged();
        }
    }

    public Element? Parent
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // The parent element is the owner of the collection holding this element, so a
            // detached element has no parent.
            return this.ParentCollection?.Parent;
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal CustomMarkupElement? CustomMarkup
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // Markup is found either directly above the element or one level higher when the
            // element sits in a markup row whose parent is the markup element.
            return this.Parent switch
            {
                CustomMarkupElement parentElement => parentElement,
                CustomMarkupRowElement parentRow => parentRow.Parent as CustomMarkupElement,
                _ => null,
            };
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool IsCustomMarkupValid
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            CustomMarkupElement? customMarkup = this.CustomMarkup;

            // An element counts as valid when it is outside any custom markup, or when its
            // enclosing markup has at least one content element.
            return customMarkup is null || customMarkup.Content.Any();
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal Color ResolvedBackgroundColor
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            if (this.Parent is null)
            {
                return this.Document.BackgroundColor ?? Color.Transparent;
            }

            Color? color = this.Document.BackgroundColor;

            return color.HasValue && color.Value != Color.Transparent ? color.Value : this.Parent.ResolvedBackgroundColor;
        }
    }

    #endregion

    #region Methods

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected virtual void OnParentChanged()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal virtual IEnumerable<ElementType> GetContentTypes(ElementCollection content)
    {
        // By default an element only admits children of its own type, because collections take
        // their supported types from their owner through this method.
        yield return this.ElementType;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Element Clone(bool cloneDescendants)
    {
        Element clone = this.CreateCloneInstance(this.Document);

        return clone;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public IEnumerable<Element> GetChildElements(bool recursively)
    {
        // The content range can include deeper descendants, so only elements whose parent is this
        // element count as direct children.
        IEnumerable<Element> childElements = this.Content.Where(element => element.Parent == this);

        // Recursion is depth first and in pre-order, with each child followed by its own
        // descendants. For example, with children B (holding C) and D, the result is B, C, D.
        return recursively ? childElements.SelectMany(element => new[] { element }.Concat(element.GetChildElements(true))) : childElements;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public IEnumerable<Element> GetChildElements(bool recursively, params ElementType[] filterElements)
    {
        switch (filterElements.Length)
        {
            // Passing no types yields nothing, not every child.
            case 0:
                return Enumerable.Empty<Element>();

            case 1:
                // A single type is compared directly, with no set built.
                return this.GetChildElements(recursively).Where(element => element.ElementType == filterElements[0]);

            default:
                // Duplicates are removed once before the per-element Contains checks.
                ElementType[] filterArray = filterElements.Distinct().ToArray();

                return this.GetChildElements(recursively).Where(element => filterArray.Contains(element.ElementType));
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal abstract void Accept(RalsaLin.Office.Document.Visitors.IElementVisitor visitor);

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal abstract Element CreateCloneInstance(DocumentModel destinationDocument);

    #endregion
}
