/*
 * Wraps one document Element in a lightweight node that adds tree navigation, insertion and text
 * rendering over the element model. Navigation builds fresh wrappers: ParentNode, the ChildNodes
 * indexer and enumeration all create new ElementNode objects, so two nodes count as the same when
 * Equals and == find the same wrapped element, not by reference. Sibling and insert positions come
 * from the Index property, which caches the node's slot in its parent and finds it again when the
 * cache no longer points at this element. New children go in through ElementNodeCollection.Insert,
 * which stores clones. HasParent, GetSelfOrAncestor and TryGetAncestorChild climb ParentNode until
 * a Document node ends the walk.
 */
#region Using Directives

using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Runtime.CompilerServices;

#endregion Using Directives

namespace RalsaLin.Office.Document.Internal
{
    /// <summary>
    /// Instances are cheap, unshared views: two nodes over the same element are equal but keep
    /// separate index and child caches.
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    internal sealed class ElementNode : IEquatable<ElementNode>
    {
        /// <summary>
        /// Builds an empty element of each type that GetOrAdd may need to create. CreateNode looks
        /// types up here, so a type absent from this map, such as Text, Break or Document, makes
        /// the Dictionary indexer throw KeyNotFoundException.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<ElementType, External.Func<DocumentModel, Element>> factoryMap =
            new Dictionary<ElementType, External.Func<DocumentModel, Element>>
                {
                    { ElementType.Paragraph, doc => new Paragraph(doc) },
                    { ElementType.RunGroup, doc => new RunGroup(doc) },
                    { ElementType.Run, doc => new Run(doc) },
                    { ElementType.Table, doc => new Table(doc) },
                    { ElementType.Row, doc => new Table.Row(doc) },
                    { ElementType.Cell, doc => new Table.Cell(doc) },
                };

        /// <summary>
        /// The wrapped element; every property reads through it, and equality and hashing use only
        /// this field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Element element;

        /// <summary>
        /// Cached position of the element in its parent's collection. It starts at 0, and Index
        /// trusts it only after checking that the parent's collection still holds this element at
        /// that slot.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int index;

        /// <summary>
        /// Filled lazily by ChildNodes. For an element that is not an ElementCollection it stays
        /// without value (HasValue false), so the conversion is tried again on each access.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ElementNodeCollection childNodes;

        /// <summary>
        /// Callers get nodes through the implicit conversion from Element, which maps null to null,
        /// or through CreateNode.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private ElementNode(Element element)
        {
            this.element = element;
        }

        /// <summary>
        /// The collection in the parent that holds this element, used by Index to check the cached
        /// slot.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ElementCollection ParentCollection
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                ElementNode parentNode = this.ParentNode;
                if (parentNode == null)
                {
                    // A null ParentNode means element.Parent is null too, so this returns null.
                    return this.element.Parent;
                }
                else
                {
                    var nodeType = default(ElementType);
                    nodeType = parentNode.ElementType;
                    // The parent element is asked for the child collection that matches its own
                    // type.
                    return parentNode.element.FindChildCollection(nodeType);
                }
            }
        }

        /// <summary>
        /// Returns this element's position among its parent's children, computing it only when the
        /// cache is stale.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int Index
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // A root element has no siblings, so its position is reported as 0.
                if (this.element.Parent == null)
                {
                    this.index = 0;
                }
                else if (this.index < 0 || this.ParentCollection.elements[this.index] != this.element)
                {
                    // Either the cache is negative or the element has moved. For example, after a
                    // sibling is inserted before it, slot 2 holds another element, so the parent's
                    // FindChildIndex gives the new slot, say 3, and that value is stored.
                    this.index = this.element.Parent.FindChildIndex(this.element);
                }

                return this.index;
            }
        }

        /// <summary>
        /// Exposes the element's children as nodes. For an element that is not a collection, the
        /// result has no collection and enumerates as empty.
        /// </summary>
        public ElementNodeCollection ChildNodes
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (this.childNodes.HasValue == false)
                {
                    this.childNodes = this.element as ElementCollection;
                }

                return this.childNodes;
            }
        }

        public ElementType ElementType
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.element.ElementType;
            }
        }

        /// <summary>
        /// Builds a new wrapper on each call, so the parent's index cache starts over, and
        /// comparisons must use == or Equals.
        /// </summary>
        public ElementNode ParentNode
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                Element parent = this.element.Parent;
                return parent == null ? null : new ElementNode(parent);
            }
        }

        public ElementNode PreviousSibling
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.GetSiblingNode(false);
            }
        }

        public ElementNode NextSibling
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.GetSiblingNode(true);
            }
        }

        /// <summary>
        /// The position just past the last content. With children, it is the last child at its
        /// ElementLength, e.g. a last child of length 5 gives (lastChild, 5). With no children, it
        /// is offset 0 of this element itself.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ContentPosition ContentEnd
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                var content = this.ChildNodes;
                var insertionElement = content.LastOrDefault();
                var insertPosition = insertionElement == null
                    ? new ContentPosition(this.element, 0)
                    : new ContentPosition(insertionElement, insertionElement.element.ElementLength);
                return insertPosition;
            }
        }

        /// <summary>
        /// Inserts a clone of elementNode relative to this node and returns the inserted clone.
        /// child chooses between this node's own children (before the first or after the last) and
        /// this node's siblings (before or after it), and lastNext picks after rather than before.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ElementNode Add(bool child, bool lastNext, ElementNode elementNode)
        {
            var parentNode = this;
            var referenceNode = this;
            if (child)
            {
                referenceNode = lastNext ? parentNode.ChildNodes.LastOrDefault() : parentNode.ChildNodes.FirstOrDefault();
                // With no children both ends are the same, so the node becomes the only child at
                // slot 0.
                if (referenceNode == null)
                {
                    return parentNode.ChildNodes.Insert(0, elementNode);
                }
            }
            else
            {
                parentNode = this.ParentNode;
            }

            // Example: as a sibling with lastNext, a node at index 2 sends the insert to slot 3,
            // just after it. Without lastNext the insert goes to slot 2 and pushes this node to 3.
            var index = referenceNode.Index;
            index = lastNext ? index + 1 : index;
            return parentNode.ChildNodes.Insert(index, elementNode);
        }

        /// <summary>
        /// Uses the same placement as Add, but first tries to reuse a node. From the insertion slot
        /// onward it returns the first child of the requested type, and it creates and inserts a
        /// new empty element only when none follows.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ElementNode GetOrAdd(bool child, bool lastNext, ElementType elementType)
        {
            var parentNode = this;
            var referenceNode = this;
            if (child)
            {
                referenceNode = lastNext ? parentNode.ChildNodes.LastOrDefault() : parentNode.ChildNodes.FirstOrDefault();
                if (referenceNode == null)
                {
                    // An empty child list has nothing to reuse, so a new element is created at
                    // once.
                    var firstNode = CreateNode(elementType, this.element.Document);
                    return parentNode.ChildNodes.Insert(0, firstNode);
                }
            }
            else
            {
                parentNode = this.ParentNode;
            }

            var index = referenceNode.Index;
            index = lastNext ? index + 1 : index;
            // Only nodes at or after the slot are searched. For example, with children [Paragraph,
            // Table, Paragraph] and slot 1, asking for Paragraph returns the one at 2 and nothing
            // is inserted.
            foreach (var node in parentNode.ChildNodes.Skip(index))
            {
                if (node.ElementType == elementType)
                {
                    return node;
                }
            }

            // Creation goes through factoryMap, so a type missing from that map throws only when
            // nothing could be reused. The node returned is the clone that Insert stored.
            var elementNode = CreateNode(elementType, this.element.Document);
            return parentNode.ChildNodes.Insert(index, elementNode);
        }

        /// <summary>
        /// Walks from this node upward and reports whether it or an ancestor has the given type. A
        /// Document node ends the walk and answers true only when Document itself was asked for; it
        /// is the only place the loop stops without a match.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool HasParent(ElementType elementType)
        {
            var ancestor = this;
            while (true)
            {
                switch (ancestor.ElementType)
                {
                    case ElementType.Document:
                    {
                        return elementType == ElementType.Document;
                    }
                    // Types outside the listed cases, such as Text or SpecialCharacter, are
                    // stepped over without comparison, so asking for them never yields true.
                    default:
                    {
                        ancestor = ancestor.ParentNode;
                        break;
                    }
                    case ElementType.Paragraph:
                    case ElementType.RunGroup:
                    case ElementType.Run:
                    case ElementType.Table:
                    case ElementType.Row:
                    case ElementType.Cell:
                    case ElementType.Break:
                    {
                        if (ancestor.ElementType == elementType)
                        {
                            return true;
                        }

                        ancestor = ancestor.ParentNode;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the nearest node of the given type, starting with this node itself, or null once
        /// a Document node is reached. Asking for Document, or for an unlisted type such as Text,
        /// therefore gives null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ElementNode GetSelfOrAncestor(ElementType elementType)
        {
            var ancestor = this;
            while (true)
            {
                switch (ancestor.ElementType)
                {
                    case ElementType.Document:
                    {
                        return null;
                    }
                    case ElementType.Paragraph:
                    case ElementType.RunGroup:
                    case ElementType.Run:
                    case ElementType.Table:
                    case ElementType.Row:
                    case ElementType.Cell:
                    case ElementType.Break:
                    {
                        if (ancestor.ElementType == elementType)
                        {
                            return ancestor;
                        }

                        ancestor = ancestor.ParentNode;
                        break;
                    }
                    default:
                    {
                        ancestor = ancestor.ParentNode;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// A recursive check with no type filter: any type, Document included, can match, and the
        /// walk ends with false at the root, whose ParentNode is null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool IsOrHasAncestor(ElementType ancestorType)
        {
            if (this.ElementType == ancestorType)
            {
                return true;
            }

            var parent = this.ParentNode;
            return parent != null && parent.IsOrHasAncestor(ancestorType);
        }

        /// <summary>
        /// Climbs pairs of (node, parent) and, when parent has the requested type, returns the
        /// child of that ancestor on the path from this node. For a Run inside a Paragraph inside a
        /// Cell, asking for Cell yields the Paragraph.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool TryGetAncestorChild(ElementType ancestorElementType, bool highest, out ElementNode ancestorChild)
        {
            var node = this;
            var parent = this.ParentNode;
            do
            {
                switch (parent.ElementType)
                {
                    // A Document parent ends the search with false before any comparison, so
                    // Document itself is never reported as the ancestor.
                    case ElementType.Document:
                    {
                        ancestorChild = default(ElementNode);
                        return false;
                    }
                    case ElementType.Paragraph:
                    case ElementType.RunGroup:
                    case ElementType.Run:
                    case ElementType.Table:
                    case ElementType.Row:
                    case ElementType.Cell:
                    case ElementType.Break:
                    {
                        if (parent.ElementType == ancestorElementType)
                        {
                            ancestorChild = node;
                            return true;
                        }
                        else if (highest && parent.element is Paragraph)
                        {
                            // With highest set, the first Paragraph ancestor that is not the
                            // requested type is returned itself, which ends the climb at that
                            // paragraph.
                            ancestorChild = parent;
                            return true;
                        }
                        else
                        {
                            node = parent;
                            parent = parent.ParentNode;
                        }

                        break;
                    }
                }
            }
            while (true);
        }

        /// <summary>
        /// Public form, which always passes highest as false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool IsLastOrFirstDescendantOf(bool last, ElementType ancestorElementType, out ElementNode ancestorChild)
        {
            return this.IsLastOrFirstDescendantOf(last, ancestorElementType, false, out ancestorChild);
        }

        /// <summary>
        /// Finds the nearest Break that is this node or one of its ancestors, returns null when
        /// there is none, and otherwise calls this overload on it with after inverted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ElementNode Break(bool after)
        {
            var breakingElement = this.GetSelfOrAncestor(ElementType.Break);
            return breakingElement == null ? default(ElementNode) : breakingElement.Break(!after);
        }

        /// <summary>
        /// Breaks a Run at a character offset counted across all its children; any other element
        /// type returns null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ElementNode Break(int charOffset)
        {
            var childNodes = this.ChildNodes;
            switch (this.ElementType)
            {
                case ElementType.Run:
                {
                    // The loop leaves breakIndex at the first child whose running end passes
                    // charOffset. With child lengths [3, 4], offset 5 stops at 1 (spans 0..3, then
                    // 3..7), offset 3 also gives 1, and offset 7 gives 2, which equals Count.
                    var breakIndex = -1;
                    for (var offset = 0; offset <= charOffset && ++breakIndex < childNodes.Count;)
                    {
                        offset += ((Element)childNodes[breakIndex]).ElementLength;
                    }

                    // breakIndex stays -1 only for a negative charOffset, because the first test 0
                    // <= charOffset then fails; the run is returned unchanged.
                    if (breakIndex == -1)
                    {
                        return this;
                    }

                    var breakElement = (ElementNode)null;
                    if (breakIndex < childNodes.Count)
                    {
                        var splitNode = childNodes[breakIndex];
                        switch (splitNode.ElementType)
                        {
                            case ElementType.Text:
                            {
                                var text = (Text)splitNode.element;
                                // For a positive offset the text is spliced and its tail is
                                // inserted right after it. No Break is created on this path, so
                                // null is returned.
                                if (charOffset > 0)
                                {
                                    // Split text node at offset but keep the character at offset with the first text node.
                                    var charPosition = text.GetCharPosition(charOffset);
                                    var splicedNode = new ElementNode(text.Splice(charPosition.TextLength));
                                    childNodes.Insert(breakIndex + 1, splicedNode);
                                }
                                else
                                {
                                    // At offset 0 the Break goes before the text node.
                                    breakElement = new ElementNode(new Break(this.element.Document));
                                    childNodes.Insert(breakIndex, breakElement);
                                }

                                break;
                            }
                            default:
                            {
                                // A child that is not text gets the Break right after it.
                                breakElement = new ElementNode(new Break(this.element.Document));
                                childNodes.Insert(breakIndex + 1, breakElement);
                                break;
                            }
                        }
                    }
                    else
                    {
                        // The offset reached past all children, or there are none, so the Break is
                        // appended at the end (slot 0 for an empty run).
                        breakElement = new ElementNode(new Break(this.element.Document));
                        childNodes.Insert(breakIndex, breakElement);
                    }

                    return breakElement;
                }
                default:
                {
                    return default(ElementNode);
                }
            }
        }

        /// <summary>
        /// Returns the next (after) or previous child of the same parent. It gives null at either
        /// end, at the root, and wherever the parent and child type pair is excluded below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private ElementNode GetSiblingNode(bool after)
        {
            var parent = this.ParentNode;
            if (parent == null)
            {
                return default(ElementNode);
            }

            switch (parent.ElementType)
            {
                // Document and Row children are always navigable. For example, with three children
                // and this node at index 2, the next index 3 is out of range and null comes back.
                case ElementType.Document:
                case ElementType.Row:
                {
                    var nodes = parent.ChildNodes;
                    var nodeIndex = this.Index;
                    var siblingIndex = nodeIndex + (after ? 1 : -1);
                    return siblingIndex >= 0 && siblingIndex < nodes.Count ? nodes[siblingIndex] : default(ElementNode);
                }
                case ElementType.Paragraph:
                case ElementType.RunGroup:
                case ElementType.Table:
                case ElementType.Cell:
                {
                    switch (parent.ElementType)
                    {
                        case ElementType.Paragraph:
                        case ElementType.RunGroup:
                        {
                            // Inside a Paragraph or RunGroup, children of type Run, RunGroup or
                            // Table get no sibling.
                            switch (this.ElementType)
                            {
                                case ElementType.Run:
                                case ElementType.RunGroup:
                                case ElementType.Table:
                                {
                                    return default(ElementNode);
                                }
                            }

                            break;
                        }
                        case ElementType.Cell:
                        {
                            // Inside a Cell, Paragraph and Table children get no sibling. Children
                            // of a Table have no exclusion.
                            switch (this.ElementType)
                            {
                                case ElementType.Paragraph:
                                case ElementType.Table:
                                {
                                    return default(ElementNode);
                                }
                            }

                            break;
                        }
                    }

                    var nodes = parent.ChildNodes;
                    var nodeIndex = this.Index;
                    var siblingIndex = nodeIndex + (after ? 1 : -1);
                    return siblingIndex >= 0 && siblingIndex < nodes.Count ? nodes[siblingIndex] : default(ElementNode);
                }
                // Any other parent type, Run included, has no navigable children here.
                default:
                {
                    return default(ElementNode);
                }
            }
        }

        /// <summary>
        /// Looks for the child on the path toward Document through TryGetAncestorChild. If that
        /// child has the wanted type, it is the answer. If it sits at the requested edge of its
        /// parent, the search goes on from this node's sibling in that direction, or from the
        /// ancestor child when there is no sibling.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool IsLastOrFirstDescendantOf(bool last, ElementType ancestorElementType, bool highest, out ElementNode ancestorChild)
        {
            ElementNode ancestorNode;
            if (this.TryGetAncestorChild(ElementType.Document, highest, out ancestorNode))
            {
                if (ancestorNode.ElementType == ancestorElementType)
                {
                    ancestorChild = ancestorNode;
                    return true;
                }

                if (ancestorNode.IsLastOrFirstChild(last))
                {
                    var siblingNode = this.GetSiblingNode(last);
                    if (siblingNode != null)
                    {
                        return siblingNode.IsLastOrFirstDescendantOf(last, ancestorElementType, highest, out ancestorChild);
                    }
                    else
                    {
                        return ancestorNode.IsLastOrFirstDescendantOf(last, ancestorElementType, highest, out ancestorChild);
                    }
                }
            }

            // When the child is not at the edge, or no ancestor child was found, the result is
            // false with a null out value.
            ancestorChild = default(ElementNode);
            return false;
        }

        /// <summary>
        /// Tells whether this node is the last (when last is true) or the first child of its
        /// parent. It judges only the parent and child type pairs handled below; every other pair
        /// returns false. A parent is required.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool IsLastOrFirstChild(bool last)
        {
            var parent = this.ParentNode;
            switch (parent.ElementType)
            {
                case ElementType.Document:
                case ElementType.Row:
                {
                    // Example: with 4 children, index 3 is last and index 0 is first.
                    return last
                        ? this.Index == parent.ChildNodes.Count - 1
                        : this.Index == 0;
                }
                case ElementType.Cell:
                case ElementType.Table:
                {
                    switch (this.ElementType)
                    {
                        case ElementType.Paragraph:
                        case ElementType.Table:
                        {
                            return last
                                ? this.Index == parent.ChildNodes.Count - 1
                                : this.Index == 0;
                        }
                    }

                    break;
                }
                case ElementType.Paragraph:
                case ElementType.RunGroup:
                {
                    switch (this.ElementType)
                    {
                        case ElementType.Run:
                        case ElementType.RunGroup:
                        case ElementType.Table:
                        {
                            return last
                                ? this.Index == parent.ChildNodes.Count - 1
                                : this.Index == 0;
                        }
                    }

                    break;
                }
            }

            return default(bool);
        }

        /// <summary>
        /// A lazy pre-order walk: this node comes first if its type is wanted, then each child
        /// subtree in order. elementTypes is searched with Contains at every node, so the sequence
        /// is enumerated again for each node.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private IEnumerable<ElementNode> GetSelfOrDescendantNodes(IEnumerable<ElementType> elementTypes)
        {
            if (elementTypes.Contains(this.ElementType))
            {
                yield return this;
            }

            foreach (var childNode in this.ChildNodes)
            {
                foreach (var descendantNode in childNode.GetSelfOrDescendantNodes(elementTypes))
                {
                    yield return descendantNode;
                }
            }
        }

        /// <summary>
        /// Decides which special character a Break element stands for, and an empty Break counts as
        /// a line break. Otherwise only the first child decides, since every branch of the switch
        /// either returns false or reaches return true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool TryGetBreakingElementReplacement(ElementNode breakingElement, out SpecialCharacterType breakType)
        {
            var breakingElementChildNodes = breakingElement.ChildNodes;
            if (breakingElementChildNodes.Count == 0)
            {
                breakType = SpecialCharacterType.Line;
                return true;
            }

            // Read only to name the location in the trace message.
            var breakLocation = breakingElement.element.Attribute(ElementAttribute.Location);
            foreach (var breakElement in breakingElementChildNodes)
            {
                Element breakReplacementElement = breakElement;
                switch (breakReplacementElement.ElementType)
                {
                    case ElementType.SpecialCharacter:
                    {
                        var breakCharacter = (SpecialCharacter)breakReplacementElement;
                        switch (breakCharacter.Type)
                        {
                            case SpecialCharacterType.ColumnBreak:
                            case SpecialCharacterType.Line:
                            case SpecialCharacterType.Page:
                            {
                                breakType = breakCharacter.Type;
                                break;
                            }
                            // Text-wrapping and unknown characters both become a plain line break.
                            case SpecialCharacterType.TextWrapping:
                            case SpecialCharacterType.Unknown:
                            {
                                breakType = SpecialCharacterType.Line;
                                break;
                            }
                            default:
                            {
                                // Other character types are passed through unchanged but traced.
                                breakType = breakCharacter.Type;
                                TraceHelper.PrintLine("Encountered unknown special character type '{0}' at document location '{1}'", breakCharacter.Type, breakLocation);
                                break;
                            }
                        }

                        break;
                    }
                    case ElementType.Text:
                    {
                        // Plain text inside the Break also counts as a line break.
                        breakType = SpecialCharacterType.Line;
                        break;
                    }
                    default:
                    {
                        // Any other first child means there is no replacement: Unknown and false.
                        breakType = SpecialCharacterType.Unknown;
                        return false;
                    }
                }

                return true;
            }

            breakType = SpecialCharacterType.Unknown;
            return false;
        }

        /// <summary>
        /// Lazily yields this node, then each ancestor up to and including the root, the element
        /// with no Parent. Unlike the walks above, it does not stop at Document.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private IEnumerable<ElementNode> GetSelfAndAncestorNodes()
        {
            yield return this;
            var parent = this.ParentNode;
            if (parent != null)
            {
                do
                {
                    yield return parent;
                    parent = parent.ParentNode;
                }
                while (parent != null);
            }
        }

        /// <summary>
        /// Builds a new empty element of the given type for the document and wraps it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static ElementNode CreateNode(ElementType elementType, DocumentModel document)
        {
            External.Func<DocumentModel, Element> factory = factoryMap[elementType];
            var elementInstance = factory(document);
            return new ElementNode(elementInstance);
        }

        /// <summary>
        /// Removes this element from its parent and returns the parent's new first child, or the
        /// parent itself when it is now empty. A parent is required, and Index is read before the
        /// removal shifts positions.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private ElementNode Remove()
        {
            ElementNode parent = this.ParentNode;
            parent.ChildNodes.RemoveAt(this.Index);
            return parent.ChildNodes.Count > 0
                ? parent.ChildNodes[0]
                : parent;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private ElementNode Clone()
        {
            // The implicit conversion wraps the clone, so a null clone gives a null node.
            return this.element.Clone();
        }

        /// <summary>
        /// content picks the flattened text of the element's subtree. Otherwise, Break and
        /// SpecialCharacter render their type through ToContentText on the type, and other elements
        /// use their own ToString. Tables are rendered the same way in both modes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string ToText(bool content)
        {
            switch (this.ElementType)
            {
                case ElementType.Break:
                {
                    return content ? ToContentText(this.element) : ((Break)this.element).Type.ToContentText();
                }
                case ElementType.SpecialCharacter:
                {
                    return content ? ToContentText(this.element) : ((SpecialCharacter)this.element).Type.ToContentText();
                }
                case ElementType.Table:
                {
                    var table = (Table)this.element;
                    // ColumnCount sets how many cells are read per row. It must be at least 1,
                    // because the separator length ColumnCount - 1 cannot be negative for the
                    // string constructor.
                    var columnCount = table.ColumnCount;
                    var tableRows = new string[table.Rows.Count];
                    for (var rowIndex = -1; ++rowIndex < tableRows.Length;)
                    {
                        var rowCells = new string[columnCount];
                        for (var columnIndex = -1; ++columnIndex < rowCells.Length;)
                        {
                            var cellCollection = table.Rows[rowIndex, columnIndex];
                            var cellText = ToContentText(cellCollection);
                            rowCells[columnIndex] = cellText;
                        }

                        // Cells are joined with ColumnCount - 1 NUL characters, e.g. three columns
                        // give two separators for three cells.
                        tableRows[rowIndex] = new string((char)0, columnCount - 1).Intersperse(rowCells);
                    }

                    // Rows are joined with paragraph separators, one fewer than rows; a table
                    // with no rows takes none.
                    var tableText = new string(Characters.ParagraphSeparator, Math.Max(0, tableRows.Length - 1)).Intersperse(tableRows);
                    return tableText;
                }
                default:
                {
                    return content ? ToContentText(this.element) : this.element.ToString();
                }
            }
        }

        /// <summary>
        /// Flattens an element to its text. A Text returns its string, and anything else is cast to
        /// ElementCollection with its children joined recursively, so an element that is neither
        /// throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string ToContentText(Element element)
        {
            var text = element as Text;
            if (text != null)
            {
                return text.ToString();
            }
            else
            {
                var elements = (ElementCollection)element;
                return ToContentText(elements);
            }
        }

        /// <summary>
        /// Concatenates the children's text with no separator, so children "ab" and "c" give "abc".
        /// An empty collection gives the empty string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string ToContentText(ElementCollection elements)
        {
            var elementStrings = new string[elements.Count];
            for (var elementIndex = -1; ++elementIndex < elementStrings.Length;)
            {
                var element = elements[elementIndex];
                elementStrings[elementIndex] = ToContentText(element);
            }

            return string.Join(string.Empty, elementStrings);
        }

        /// <summary>
        /// Debug rendering: the type name, the content text, then the type name again, each name
        /// wrapped in the angle-bracket characters from Characters. With empty content the '?'
        /// count is that content's length, 0, so the result is the empty string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override string ToString()
        {
            var contentText = this.ToText(true);
            var selectionText = new string(Characters.LeftPointingAngleBracket, 1) + this.ElementType + new string(Characters.RightPointingAngleBracket, 1) + contentText + new string(Characters.LeftPointingAngleBracket, 1) + this.ElementType + new string(Characters.RightPointingAngleBracket, 1);
            if (contentText == string.Empty)
            {
                return new string('?', contentText.Length);
            }
            else
            {
                return selectionText;
            }
        }

        /// <summary>
        /// Two nodes are equal when they wrap the same element as judged by Element's == operator.
        /// This is what makes separately built wrappers from ParentNode or the indexer compare
        /// equal.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Equals(ElementNode other)
        {
            return !ReferenceEquals(other, null) && this.element == other.element;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(object obj)
        {
            switch (obj == null)
            {
                case true:
                {
                    return false;
                }
                default:
                {
                    return obj.GetType() == this.GetType() && Equals((ElementNode)obj);
                }
            }
        }

        /// <summary>
        /// Derived only from the wrapped element, the same field Equals reads. unchecked lets the
        /// multiply by 397 wrap on overflow rather than throw in a checked build.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            return unchecked(this.element.GetHashCode() * 397);
        }

        /// <summary>
        /// Null-safe: two nulls are equal, a null and a node are not, and otherwise Equals decides.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator ==(ElementNode a, ElementNode b)
        {
            return ReferenceEquals(a, null) ? ReferenceEquals(b, null) : a.Equals(b);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator !=(ElementNode a, ElementNode b)
        {
            return !(a == b);
        }

        /// <summary>
        /// A null element maps to a null node; every other call builds a new wrapper with its own
        /// empty caches.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static implicit operator ElementNode(Element element)
        {
            return element == null ? default(ElementNode) : new ElementNode(element);
        }

        /// <summary>
        /// Hands back the wrapped element reference itself, not a copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static implicit operator Element(ElementNode elementNode)
        {
            return elementNode.element;
        }
    }
}
