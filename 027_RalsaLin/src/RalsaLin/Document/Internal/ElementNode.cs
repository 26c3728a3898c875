/*
 * Wraps a document element in a lightweight node that can walk up to its parent, across to its
 * siblings and down to its first content collection, and that can insert, split and remove
 * elements. Parents, siblings and children are built on demand from the element's parent
 * collection, so no tree is stored. Nodes compare equal when they wrap the same element, and the
 * implicit conversions to and from Element let callers mix both types freely. Insertions go
 * through ElementNodeCollection, which imports elements from elsewhere and flattens nodes the
 * target collection cannot hold. ToString prints the path from the root for debugging.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Text;

namespace RalsaLin.Document.Internal
{
    internal sealed class ElementNode : IEquatable<ElementNode>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Element element;

        /// <summary>
        /// Builds an empty element of a given type for GetOrAdd; a text box gets an inline layout
        /// of 50 by 50 points. Any type missing from this map makes CreateNode throw
        /// KeyNotFoundException.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<ElementType, Func<DocumentModel, Element>> factoryMap =
                new Dictionary<ElementType, Func<DocumentModel, Element>>
                {
                    { ElementType.Section, doc => new Section(doc) },
                    { ElementType.Paragraph, doc => new Paragraph(doc) },
                    { ElementType.Run, doc => new Run(doc) },
                    { ElementType.Table, doc => new Tables.Table(doc) },
                    { ElementType.TableRow, doc => new Tables.TableRow(doc) },
                    { ElementType.TableCell, doc => new Tables.TableCell(doc) },
                    { ElementType.TextBox, doc => new TextBox(doc, Layout.Inline(50, 50, LengthUnit.Point)) }
                };

        /// <summary>
        /// Last known position of the element in its parent collection; it is only a hint and is
        /// checked again on each read of Index.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int index;

        /// <summary>
        /// Cached wrapper of the child collection. It stays default (HasValue false) when the
        /// element has no content.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ElementNodeCollection childNodes;

        private ElementNode(Element element)
        {
            this.element = element ?? throw new ArgumentNullException(nameof(element));
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ElementCollection ParentCollection => element.ParentCollection;

        /// <summary>
        /// Returns -1 when the element is detached. Otherwise the cached position is reused only if
        /// it is in range and still points at this exact element, so a shift caused by inserts or
        /// removals leads to a fresh IndexOf search.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int Index
        {
            get
            {
                var collection = ParentCollection;
                if (collection == null)
                {
                    index = -1;
                }
                else if (index < 0 || index >= collection.Count || !ReferenceEquals(collection[index], element))
                {
                    index = collection.IndexOf(element);
                }
                return index;
            }
        }

        /// <summary>
        /// Built lazily and cached once it has a value. A section exposes its blocks. Any other
        /// content element exposes only the first collection its Content yields, and an element
        /// with no content collections gives a default value.
        /// </summary>
        public ElementNodeCollection ChildNodes
        {
            get
            {
                if (!childNodes.HasValue &&
                        element is IContentElement contentElement)
                {
                    if (element.ElementType == ElementType.Section)
                    {
                        childNodes = ((Section)element).Blocks;
                    }
                    else
                    {
                        foreach (ElementCollection nodeCollection in contentElement.Content)
                        {
                            childNodes = nodeCollection;
                            break;
                        }
                    }
                }
                return childNodes;
            }
        }

        public ElementType ElementType => element.ElementType;

        /// <summary>
        /// Creates a new wrapper on every call, so an index cached by one wrapper is not shared.
        /// Comparisons still work because equality uses the wrapped element.
        /// </summary>
        public ElementNode ParentNode
        {
            get
            {
                ElementCollection collection = ParentCollection;
                return collection != null ? new ElementNode(collection.Parent) : null;
            }
        }

        public ElementNode PreviousSibling => GetSiblingNode(false);

        public ElementNode NextSibling => GetSiblingNode(true);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ContentPosition ContentStart => new ContentPosition(element, false);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ContentPosition ContentEnd => new ContentPosition(element, true);

        /// <summary>
        /// Inserts elementNode as a child (child true) or a sibling (child false), at the end or
        /// after this node when lastNext is true, and otherwise at the start or before this node.
        /// When the requested collection is missing, the other one is used and child is changed to
        /// match. It throws only when neither a parent nor children exist.
        /// </summary>
        public ElementNode Add(bool child, bool lastNext, ElementNode elementNode)
        {
            ElementNodeCollection collection;
            if (child)
            {
                collection = ChildNodes;
                if (!collection.HasValue)
                {
                    var parentCollection = ParentCollection;
                    if (parentCollection != null)
                    {
                        child = false;
                        collection = parentCollection;
                    }
                }
            }
            else
            {
                var parentCollection = ParentCollection;
                if (parentCollection != null)
                {
                    collection = parentCollection;
                }
                else
                {
                    collection = ChildNodes;
                    if (collection.HasValue)
                    {
                        child = true;
                    }
                }
            }
            if (!collection.HasValue)
            {
                throw new InvalidOperationException("Internal error. Element cannot be added because current element doesn't have parent or children.");
            }
            // A child goes at Count or 0. For a sibling, Index + 1 places it after this node and
            // Index places it before, so this node moves one place right.
            var index = child ?
                        lastNext ? collection.Count : 0 :
                        Index + (lastNext ? 1 : 0);
            return collection.Insert(index, elementNode.GetSelfOrDescendantNodes(collection.SupportedElementTypes)) ?? this;
        }

        /// <summary>
        /// Reuses the neighbour at the target position when it already has the requested type;
        /// otherwise it inserts a new empty element of that type there. Unlike Add, there is no
        /// fallback between child and sibling.
        /// </summary>
        public ElementNode GetOrAdd(bool child, bool lastNext, ElementType elementType)
        {
            // ParentCollection is tested first because converting a null collection to
            // ElementNodeCollection throws.
            var collection = child ? ChildNodes :
                             ParentCollection != null ? (ElementNodeCollection)ParentCollection : default(ElementNodeCollection);
            if (!collection.HasValue)
            {
                throw new InvalidOperationException("Internal error. Element cannot be retrieved or added because current element doesn't have parent or children.");
            }
            // Looks at the last or first child, or at the next (Index + 1) or previous (Index - 1)
            // sibling. On an empty collection, Count - 1 is -1, so the range check fails and a new
            // child is inserted at 0.
            var index = child ?
                        lastNext ? collection.Count - 1 : 0 :
                        Index + (lastNext ? 1 : -1);
            if (index >= 0 && index < collection.Count)
            {
                var node = collection[index];
                if (node.ElementType == elementType)
                {
                    return node;
                }
            }
            index = child ?
                    lastNext ? collection.Count : 0 :
                    Index + (lastNext ? 1 : 0);
            return collection.Insert(index, CreateNode(elementType, element.Document));
        }

        /// <summary>
        /// Checks only the direct parent, not any higher ancestor.
        /// </summary>
        public bool HasParent(ElementType elementType)
        {
            ElementNode parentNode = ParentNode;
            return parentNode != (ElementNode)null && parentNode.ElementType == elementType;
        }

        public ElementNode GetSelfOrAncestor(ElementType elementType)
        {
            foreach (ElementNode elementNode in GetSelfAndAncestorNodes())
            {
                if (elementNode.ElementType == elementType)
                {
                    return elementNode;
                }
            }
            return null;
        }

        public bool IsOrHasAncestor(ElementType ancestorType) => GetSelfOrAncestor(ancestorType) != (ElementNode)null;

        /// <summary>
        /// Finds the node, starting with this one, whose parent has the given type. With highest
        /// false it returns the nearest such node; with highest true it keeps climbing and returns
        /// the topmost one.
        /// </summary>
        public bool TryGetAncestorChild(ElementType ancestorElementType, bool highest, out ElementNode ancestorChild)
        {
            ancestorChild = null;
            foreach (ElementNode elementNode in GetSelfAndAncestorNodes())
            {
                ElementNode parentNode = elementNode.ParentNode;
                if (parentNode != (ElementNode)null && parentNode.ElementType == ancestorElementType)
                {
                    ancestorChild = elementNode;
                    if (!highest)
                    {
                        break;
                    }
                }
            }
            return ancestorChild != (ElementNode)null;
        }

        public bool IsLastOrFirstDescendantOf(bool last, ElementType ancestorElementType,
                                              out ElementNode ancestorChild) =>
            IsLastOrFirstDescendantOf(last, ancestorElementType, false, out ancestorChild);

        /// <summary>
        /// Splits the parent at this node into two elements of the parent's type. The clone is
        /// placed right after the parent and receives the children that follow the split point. For
        /// parent [A, B, C] with this = B: Break(true) leaves [A, B] and [C] and returns the
        /// original; Break(false) leaves [A] and [B, C] and returns the clone.
        /// </summary>
        public ElementNode Break(bool after)
        {
            // When this node is already at the edge on the split side there is nothing to move, so
            // the parent is returned without cloning.
            if (IsLastOrFirstChild(after))
            {
                return ParentNode;
            }
            ElementNode parentNode = ParentNode;
            ElementNode elementNode = parentNode.Add(false, true, parentNode.Clone());
            ElementNode next;
            // The following sibling is read before Remove, because removal changes the collection
            // that NextSibling reads. Each moved node is appended to the clone, which keeps the
            // original order.
            for (ElementNode nextNode = after ? NextSibling : this; nextNode != (ElementNode)null; nextNode = next)
            {
                next = nextNode.NextSibling;
                elementNode.Add(true, true, nextNode.Remove());
            }
            return after ? parentNode : elementNode;
        }

        /// <summary>
        /// Splits a run's text at charOffset, and throws when the element is not a Run. An offset
        /// of 0 or less, or of at least the length, leaves the run unchanged. For "Hello" at offset
        /// 2, this run keeps "He" and a clone inserted after it gets "llo".
        /// </summary>
        public ElementNode Break(int charOffset)
        {
            var run = (Run)element;
            if (charOffset <= 0 || charOffset >= run.Text.Length)
            {
                return this;
            }
            ((Run)Add(false, true, Clone()).element).Text = run.Text.Substring(charOffset);
            // This runs after the clone has taken the suffix, because the suffix is read from the
            // full text.
            run.Text = run.Text.Remove(charOffset);
            return this;
        }

        /// <summary>
        /// Returns null when the node is detached or is already the last (after) or first sibling.
        /// </summary>
        private ElementNode GetSiblingNode(bool after)
        {
            var collection = ParentCollection;
            var index = Index;
            return collection != null && index != (after ? collection.Count - 1 : 0) ?
                   collection[index + (after ? 1 : -1)] : null;
        }

        /// <summary>
        /// Climbs from this node and succeeds only if every node up to the match is the last (or
        /// first) child of its parent. A node that is not at that edge clears any match and ends
        /// the walk. For example, a run that is last in a paragraph, which is last in a cell, gives
        /// the paragraph for TableCell. The root, having no parent, is skipped.
        /// </summary>
        private bool IsLastOrFirstDescendantOf(bool last, ElementType ancestorElementType, bool highest,
                                              out ElementNode ancestorChild)
        {
            ancestorChild = null;
            foreach (ElementNode elementNode in GetSelfAndAncestorNodes())
            {
                ElementNode parentNode = elementNode.ParentNode;
                if (parentNode != (ElementNode)null)
                {
                    if (elementNode.IsLastOrFirstChild(last))
                    {
                        if (parentNode.ElementType != ancestorElementType)
                        {
                            continue;
                        }
                        ancestorChild = elementNode;
                        // With highest, a match is kept while climbing, but a non-edge node met
                        // higher up still clears it and makes the result false.
                        if (highest)
                        {
                            continue;
                        }
                        break;
                    }
                    else
                    {
                        ancestorChild = null;
                        break;
                    }
                }
            }
            return ancestorChild != (ElementNode)null;
        }

        /// <summary>
        /// False for a detached node.
        /// </summary>
        private bool IsLastOrFirstChild(bool last)
        {
            var collection = ParentCollection;
            return collection != null && (!last ? Index == 0 : Index == collection.Count - 1);
        }

        private IEnumerable<ElementNode> GetSelfOrDescendantNodes(IEnumerable<ElementType> elementTypes)
        {
            if (elementTypes.Contains(ElementType))
            {
                yield return this;
            }
            else
            {
                ElementNodeCollection children = ChildNodes;
                if (children.HasValue)
                {
                    foreach (ElementNode child in children)
                    {
                        foreach (ElementNode node in child.GetSelfOrDescendantNodes(elementTypes))
                        {
                            yield return node;
                        }
                    }
                }
                if (TryGetBreakingElementReplacement(this, out var breakType))
                {
                    if (elementTypes.Contains(ElementType.SpecialCharacter))
                    {
                        yield return new SpecialCharacter(element.Document, breakType);
                    }
                    else if (elementTypes.Contains(ElementType.Paragraph))
                    {
                        yield return new Paragraph(element.Document, new SpecialCharacter(element.Document, breakType));
                    }
                }
            }
        }

        /// <summary>
        /// A section that does not start continuously maps to a page break, and a paragraph maps to
        /// a line break. Every other element returns false; breakType is still set because out
        /// parameters must be assigned.
        /// </summary>
        private static bool TryGetBreakingElementReplacement(ElementNode breakingElement,
                                                             out SpecialCharacterType breakType)
        {
            if (breakingElement.ElementType == ElementType.Section &&
                ((Section)(Element)breakingElement).PageSetup.SectionStart != SectionStart.Continuous)
            {
                breakType = SpecialCharacterType.PageBreak;
                return true;
            }
            else if (breakingElement.ElementType == ElementType.Paragraph)
            {
                breakType = SpecialCharacterType.LineBreak;
                return true;
            }
            breakType = SpecialCharacterType.LineBreak;
            return false;
        }

        /// <summary>
        /// Yields this node first and then each ancestor up to the root.
        /// </summary>
        private IEnumerable<ElementNode> GetSelfAndAncestorNodes()
        {
            for (ElementNode node = this; node != (ElementNode)null; node = node.ParentNode)
            {
                yield return node;
            }
        }

        private static ElementNode CreateNode(ElementType elementType, DocumentModel document) =>
            (ElementNode)factoryMap[elementType](document);

        /// <summary>
        /// Requires a parent collection, and returns this node once it is detached so that it can
        /// be added elsewhere.
        /// </summary>
        private ElementNode Remove()
        {
            ParentCollection.RemoveAt(Index);
            return this;
        }

        /// <summary>
        /// Uses element.Clone(false). For a section, each header and footer is also added to the
        /// clone with Clone(true).
        /// </summary>
        private ElementNode Clone()
        {
            var clone = element.Clone(false);
            if (ElementType == ElementType.Section)
            {
                var sectionClone = (Section)clone;
                foreach (HeaderFooter hf in ((Section)element).HeadersFooters)
                {
                    sectionClone.HeadersFooters.Add(hf.Clone(true));
                }
            }
            return clone;
        }

        /// <summary>
        /// Formats the type, then the position in brackets when attached, then the content in
        /// braces when requested and not empty, for example Run[2] {"Hi"}.
        /// </summary>
        private string ToText(bool content)
        {
            var index = Index;
            var contentText = content ? ToContentText(element) : string.Empty;
            return ElementType.ToString() + (index < 0 ? string.Empty :
                    '[' + index.ToString(CultureInfo.InvariantCulture) + ']') +
                   (string.IsNullOrEmpty(contentText) ? string.Empty : " {" + contentText + '}');
        }

        /// <summary>
        /// Produces a flat, markup-like text of the element for debugging. Paragraphs end with ¶,
        /// fields show their type, instruction and result, and types not listed give an empty
        /// string.
        /// </summary>
        private static string ToContentText(Element element)
        {
            switch (element.ElementType)
            {
                case ElementType.Run:
                    return '"' + ((Run)element).Text + '"';

                case ElementType.SpecialCharacter:
                    return '<' + ((SpecialCharacter)element).CharacterType.ToString() + "/>";

                case ElementType.BookmarkStart:
                    return '<' + element.ElementType.ToString() + ' ' + ((BookmarkStart)element).Name + "/>";

                case ElementType.BookmarkEnd:
                    return '<' + element.ElementType.ToString() + ' ' + ((BookmarkEnd)element).Name + "/>";

                case ElementType.Field:
                    var field = (Field)element;
                    return '<' + element.ElementType.ToString() + ' ' + field.FieldType + ' ' +
                            ToContentText(field.InstructionInlines) + '>' +
                            ToContentText(field.ResultInlines) + "</" + element.ElementType.ToString() + '>';

                case ElementType.Hyperlink:
                    var hyperlink = (Hyperlink)element;
                    return '<' + element.ElementType.ToString() + ' ' + hyperlink.Address + '>' +
                            ToContentText(hyperlink.DisplayInlines) + "</" + element.ElementType.ToString() + '>';

                case ElementType.Paragraph:
                    return ToContentText(((Paragraph)element).Inlines) + "¶";

                case ElementType.Shape:
                    return '<' + element.ElementType.ToString() + ' ' + ((Drawing.Shape)element).ShapeType + "/>";

                case ElementType.Group:
                    return ToContentText(((Drawing.Group)element).DrawingsInternal);

                case ElementType.TextBox:
                    return ToContentText(((TextBox)element).Blocks);

                case ElementType.TableOfEntries:
                case ElementType.Table:
                case ElementType.Picture:
                case ElementType.PreservedInline:
                    return '<' + element.ElementType.ToString() + "/>";

                case ElementType.TableCell:
                    return ToContentText(((Tables.TableCell)element).Blocks);

                default:
                    return string.Empty;
            }
        }

        private static string ToContentText(ElementCollection elements)
        {
            var result = new StringBuilder();
            foreach (Element elem in elements)
            {
                result.Append(ToContentText(elem));
            }
            return result.ToString();
        }

        /// <summary>
        /// Prefixes the ancestors (without their content) separated by backslashes, giving a
        /// root-to-node path such as Section[0]\Paragraph[1]\Run[2] {"Hi"}.
        /// </summary>
        public override string ToString()
        {
            var result = new StringBuilder(ToText(true));
            for (ElementNode parentNode = ParentNode;
                    parentNode != (ElementNode)null; parentNode = parentNode.ParentNode)
            {
                // Each ancestor is inserted at the front, so ancestors further up end up to the
                // left.
                result.Insert(0, '\\');
                result.Insert(0, parentNode.ToText(false));
            }
            return result.ToString();
        }

        /// <summary>
        /// Equality is reference identity of the wrapped element, so separately created wrappers of
        /// one element are equal and hash alike.
        /// </summary>
        public bool Equals(ElementNode other) => (object)other != null && (object)element == (object)other.element;

        public override bool Equals(object obj) => Equals(obj as ElementNode);

        public override int GetHashCode() => element.GetHashCode();

        public static bool operator ==(ElementNode a, ElementNode b) =>
            ReferenceEquals(a, b) || (((object)a != null) && a.Equals(b));

        public static bool operator !=(ElementNode a, ElementNode b) => !(a == b);

        /// <summary>
        /// Both conversions map null to null, so wrapping and unwrapping never throw on a missing
        /// element.
        /// </summary>
        public static implicit operator ElementNode(Element element) => element != null ? new ElementNode(element) : null;

        public static implicit operator Element(ElementNode elementNode) => elementNode != (ElementNode)null ?
                                                                            elementNode.element : null;
    }
}
