/*
 * Wraps a document Element in a lightweight node used to navigate and restructure the element
 * tree: it finds parents, siblings, children and ancestors, inserts elements, and splits a parent
 * or a run. A node holds only the element and a cached position. ParentNode and the sibling
 * properties build new wrappers on each call, so node equality compares the wrapped element, not
 * the wrapper. Insertions go through ElementNodeCollection, which imports elements into the target
 * document. A node whose type the target collection does not support is flattened into its
 * supported descendants, and paragraphs and non-continuous sections add break characters.
 */
namespace RalsaLin.Office.Document.Internal
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Linq;
    using System.Text;

    /// <summary>
    /// Represents a node within a document tree.
    /// </summary>
    internal sealed class ElementNode : IEquatable<ElementNode>
    {
        /// <summary>
        /// The wrapped element; navigation, equality and hashing all go through it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Element element;

        /// <summary>
        /// Cached position in the parent collection. Only the Index getter reads or refreshes it,
        /// so it may be stale until Index is read.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int index;

        /// <summary>
        /// Lazily resolved child collection. A default value means it has not been resolved, or
        /// that the element has no child collection.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ElementNodeCollection childNodes;

        private ElementNode(Element element)
        {
            if (element == null)
                throw new ArgumentNullException("element");

            this.element = element;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ElementCollection ParentCollection
        {
            get { return this.element.ParentCollection; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int Index
        {
            // Keeps the cached position while the same element is still at that slot. It falls
            // back to IndexOf when the cache is out of range or the slot holds another element,
            // for example after an earlier sibling was inserted or removed. Without a parent the
            // result is -1.
            get
            {
                var parentCollection = this.ParentCollection;
                if (parentCollection == null)
                {
                    this.index = -1;
                }
                else if (this.index < 0 || this.index >= parentCollection.Count || !object.ReferenceEquals(parentCollection[this.index], this.element))
                {
                    this.index = parentCollection.IndexOf(this.element);
                }
                return this.index;
            }
        }

        public ElementNodeCollection ChildNodes
        {
            get
            {
                // The result is stored only when a collection is found. For an element that is not
                // an IContentElement the lookup runs again on every call and returns the default
                // (HasValue false).
                if (!this.childNodes.HasValue)
                {
                    var contentElement = this.element as IContentElement;
                    if (contentElement != null)
                    {
                        // A section's children are its Blocks. Other content elements use only the
                        // first collection in Content; the loop exits after one item.
                        if (this.element.ElementType == ElementType.Section)
                        {
                            this.childNodes = (ElementNodeCollection)(ElementCollection)((Section)this.element).Blocks;
                        }
                        else
                        {
                            foreach (ElementCollection collection in contentElement.Content)
                            {
                                this.childNodes = (ElementNodeCollection)collection;
                                break;
                            }
                        }
                    }
                }
                return this.childNodes;
            }
        }

        public ElementType ElementType
        {
            get { return this.element.ElementType; }
        }

        /// <summary>
        /// Builds a new wrapper on each call. Compare nodes with == or Equals, never by reference.
        /// </summary>
        public ElementNode ParentNode
        {
            get
            {
                var elementCollection = this.ParentCollection;
                return elementCollection == null ? null : new ElementNode(elementCollection.Parent);
            }
        }

        /// <summary>
        /// Returns null for the first child or for a node with no parent. See GetSiblingNode.
        /// </summary>
        public ElementNode PreviousSibling
        {
            get { return this.GetSiblingNode(false); }
        }

        public ElementNode NextSibling
        {
            get { return this.GetSiblingNode(true); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ContentPosition ContentStart
        {
            get { return new ContentPosition(this.element, false); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ContentPosition ContentEnd
        {
            get { return new ContentPosition(this.element, true); }
        }

        /// <summary>
        /// Inserts elementNode next to this node and returns the last node actually inserted, or
        /// this node when nothing was inserted. With child true it goes into this node's children,
        /// at the end when lastNext is set and otherwise at the start. With child false it goes
        /// into the parent collection, right after this node when lastNext is set and otherwise
        /// right before it.
        /// </summary>
        public ElementNode Add(bool child, bool lastNext, ElementNode elementNode)
        {
            ElementNodeCollection collection;
            if (child)
            {
                collection = this.ChildNodes;
                // Without a child collection, a child request falls back to inserting as a
                // sibling.
                if (!collection.HasValue)
                {
                    var parentCollection = this.ParentCollection;
                    if (parentCollection != null)
                    {
                        child = false;
                        collection = (ElementNodeCollection)parentCollection;
                    }
                }
            }
            else
            {
                var parentCollection = this.ParentCollection;
                if (parentCollection != null)
                {
                    collection = (ElementNodeCollection)parentCollection;
                }
                else
                {
                    // Without a parent, a sibling request falls back to inserting as a child of
                    // this node.
                    collection = this.ChildNodes;
                    if (collection.HasValue)
                    {
                        child = true;
                    }
                }
            }

            if (!collection.HasValue)
                throw new InvalidOperationException("Internal error. Element cannot be added because current element doesn't have parent or children.");

            // Example: with child false, lastNext true and Index 2, the insertion point is 3. With
            // child true, lastNext true and Count 4, it is 4 (append).
            var index = child ? (lastNext ? collection.Count : 0) : (this.Index + (lastNext ? 1 : 0));
            // The node is expanded to the types the target collection supports before insertion.
            // An expansion that yields nothing makes Insert return null, so this node is returned
            // instead.
            return collection.Insert(index, elementNode.GetSelfOrDescendantNodes(collection.SupportedElementTypes)) ?? this;
        }

        /// <summary>
        /// Reuses the neighbour at the same side when it already has elementType; otherwise it
        /// creates a new element of that type and inserts it. The target is the last or first child
        /// when child is set, and the next or previous sibling otherwise. Unlike Add, there is no
        /// fallback between the child and parent collections.
        /// </summary>
        public ElementNode GetOrAdd(bool child, bool lastNext, ElementType elementType)
        {
            var collection = child ? this.ChildNodes : (this.ParentCollection != null ? (ElementNodeCollection)this.ParentCollection : default(ElementNodeCollection));
            if (!collection.HasValue)
                throw new InvalidOperationException("Internal error. Element cannot be retrieved or added because current element doesn't have parent or children.");

            // The neighbour checked is the last or first existing child, or the sibling at Index+1
            // or Index-1. Example: Index 0 with lastNext false gives -1, which is out of range, so
            // nothing is reused.
            var index = child ? (lastNext ? (collection.Count - 1) : 0) : (this.Index + (lastNext ? 1 : -1));
            if (index >= 0 && index < collection.Count)
            {
                var sibling = collection[index];
                if (sibling.ElementType == elementType)
                    return sibling;
            }

            // The insertion point follows the same rule as in Add, so a new element lands just
            // past the checked neighbour's slot.
            index = child ? (lastNext ? collection.Count : 0) : (this.Index + (lastNext ? 1 : 0));
            // Only the types listed in factoryMap can be created. For any other type, the
            // Dictionary indexer throws KeyNotFoundException.
            return collection.Insert(index, CreateNode(elementType, this.element.Document));
        }

        public bool HasParent(ElementType elementType)
        {
            var parentNode = this.ParentNode;
            return parentNode != null && parentNode.ElementType == elementType;
        }

        public ElementNode GetSelfOrAncestor(ElementType elementType)
        {
            return this.GetSelfAndAncestorNodes().FirstOrDefault(n => n.ElementType == elementType);
        }

        public bool IsOrHasAncestor(ElementType ancestorType)
        {
            return this.GetSelfOrAncestor(ancestorType) != null;
        }

        /// <summary>
        /// Finds the node, among this node and its ancestors, whose parent has ancestorElementType.
        /// With highest false the search stops at the nearest match. With highest true the loop
        /// keeps overwriting the result, so it ends at the outermost match.
        /// </summary>
        public bool TryGetAncestorChild(ElementType ancestorElementType, bool highest, out ElementNode ancestorChild)
        {
            ancestorChild = null;
            foreach (var node in this.GetSelfAndAncestorNodes())
            {
                var parentNode = node.ParentNode;
                if (parentNode != null)
                {
                    if (parentNode.ElementType == ancestorElementType)
                    {
                        ancestorChild = node;
                        if (!highest)
                            break;
                    }
                }
            }
            return ancestorChild != null;
        }

        /// <summary>
        /// Nearest-match form of the private overload: every step up to the ancestor must be the
        /// last (or first) child.
        /// </summary>
        public bool IsLastOrFirstDescendantOf(bool last, ElementType ancestorElementType, out ElementNode ancestorChild)
        {
            return this.IsLastOrFirstDescendantOf(last, ancestorElementType, false, out ancestorChild);
        }

        /// <summary>
        /// Splits this node's parent at this node and returns the part of the parent that contains
        /// this node. Example: the parent holds [A,B,C] and this is B. With after true, a clone
        /// after the parent receives [C], and the parent, holding [A,B], is returned. With after
        /// false, the clone receives [B,C] and is returned.
        /// </summary>
        public ElementNode Break(bool after)
        {
            // No split is needed when this node is already at the edge the split would cut off;
            // the parent already holds this node.
            if (this.IsLastOrFirstChild(after))
                return this.ParentNode;

            var parent = this.ParentNode;
            // The empty copy of the parent is inserted right after the parent, so moved children
            // keep document order.
            var clone = parent.Add(false, true, parent.Clone());
            var node = after ? this.NextSibling : this;
            while (node != null)
            {
                // The next sibling is read before Remove, because removal shifts the positions
                // used to find it.
                var next = node.NextSibling;
                clone.Add(true, true, node.Remove());
                node = next;
            }
            return after ? parent : clone;
        }

        /// <summary>
        /// Splits a Run at a character offset and returns the first half (this node). Example: Text
        /// "Hello" at offset 2 leaves "He" here and inserts a clone with "llo" right after it. An
        /// offset of 0 or less, or of Length or more, leaves the run unchanged.
        /// </summary>
        public ElementNode Break(int charOffset)
        {
            var run = (Run)this.element;
            if (charOffset <= 0 || charOffset >= run.Text.Length)
                return this;

            // Insert the new run after current.
            var newRun = (Run)this.Add(false, true, this.Clone()).element;
            newRun.Text = run.Text.Substring(charOffset);

            // Remove the extra text from current.
            run.Text = run.Text.Remove(charOffset);

            return this;
        }

        /// <summary>
        /// Example: with index 0 and after false, the boundary test matches and null is returned;
        /// otherwise the neighbour at index ±1 is wrapped.
        /// </summary>
        private ElementNode GetSiblingNode(bool after)
        {
            var collection = this.ParentCollection;
            var index = this.Index;
            return collection != null && index != (after ? collection.Count - 1 : 0) ? new ElementNode(collection[index + (after ? 1 : -1)]) : null;
        }

        /// <summary>
        /// Same ancestor walk as TryGetAncestorChild, with one extra rule: every node on the way up
        /// must be the last (or first) child of its parent. The first node that is not clears the
        /// result and ends the search.
        /// </summary>
        private bool IsLastOrFirstDescendantOf(bool last, ElementType ancestorElementType, bool highest, out ElementNode ancestorChild)
        {
            ancestorChild = null;
            foreach (var node in this.GetSelfAndAncestorNodes())
            {
                var parent = node.ParentNode;
                if (parent != null)
                {
                    if (node.IsLastOrFirstChild(last))
                    {
                        if (parent.ElementType == ancestorElementType)
                        {
                            ancestorChild = node;
                            if (!highest)
                                break;
                        }
                    }
                    else
                    {
                        ancestorChild = null;
                        break;
                    }
                }
            }
            return ancestorChild != null;
        }

        /// <summary>
        /// True only for a node that has a parent and sits at index 0 (first) or Count-1 (last).
        /// </summary>
        private bool IsLastOrFirstChild(bool last)
        {
            var parentCollection = this.ParentCollection;
            return parentCollection != null && (!last ? this.Index == 0 : this.Index == parentCollection.Count - 1);
        }

        /// <summary>
        /// Produces the nodes to insert into a collection that accepts elementTypes. The node
        /// itself is yielded if its type is accepted. Then its descendants are expanded depth
        /// first, each under the same rule. Last comes a break replacement, if one exists and the
        /// target accepts SpecialCharacter or, failing that, Paragraph.
        /// </summary>
        private IEnumerable<ElementNode> GetSelfOrDescendantNodes(IEnumerable<ElementType> elementTypes)
        {
            if (elementTypes.Contains(this.ElementType))
            {
                yield return this;
            }

            var children = this.ChildNodes;
            if (children.HasValue)
            {
                foreach (var child in children)
                {
                    foreach (var node in child.GetSelfOrDescendantNodes(elementTypes))
                    {
                        yield return node;
                    }
                }
            }

            // When the target accepts SpecialCharacter, a bare break character is yielded; when it
            // accepts only Paragraph, a paragraph holding that character is yielded.
            SpecialCharacterType breakType;
            if (TryGetBreakingElementReplacement(this, out breakType))
            {
                if (elementTypes.Contains(ElementType.SpecialCharacter))
                {
                    yield return (Element)new SpecialCharacter(this.element.Document, breakType);
                }
                else if (elementTypes.Contains(ElementType.Paragraph))
                {
                    yield return (Element)new Paragraph(this.element.Document, new Inline[] { new SpecialCharacter(this.element.Document, breakType) });
                }
            }
        }

        /// <summary>
        /// A section that does not start continuously maps to a page break, and a paragraph maps to
        /// a line break. Every other type has no replacement, and the out value is then unused.
        /// </summary>
        private static bool TryGetBreakingElementReplacement(ElementNode breakingElement, out SpecialCharacterType breakType)
        {
            if (breakingElement.ElementType == ElementType.Section && ((Section)(Element)breakingElement).PageSetup.SectionStart != SectionStart.Continuous)
            {
                breakType = SpecialCharacterType.PageBreak;
                return true;
            }

            if (breakingElement.ElementType == ElementType.Paragraph)
            {
                breakType = SpecialCharacterType.LineBreak;
                return true;
            }

            breakType = SpecialCharacterType.LineBreak;
            return false;
        }

        /// <summary>
        /// Yields this node first, then each ancestor up to the root.
        /// </summary>
        private IEnumerable<ElementNode> GetSelfAndAncestorNodes()
        {
            var node = this;
            do
            {
                yield return node;
                node = node.ParentNode;
            }
            while (node != null);
        }

        private static ElementNode CreateNode(ElementType elementType, DocumentModel document)
        {
            return (ElementNode)factoryMap[elementType](document);
        }

        /// <summary>
        /// Detaches the element from its parent collection and returns the same node. A later
        /// Insert into the same document then uses it as is instead of importing a copy.
        /// </summary>
        private ElementNode Remove()
        {
            this.ParentCollection.RemoveAt(this.Index);
            return this;
        }

        /// <summary>
        /// Copies the element with Clone(false). For a section, each header/footer is also cloned
        /// with Clone(true) and added to the copy.
        /// </summary>
        private ElementNode Clone()
        {
            var clone = this.element.Clone(false);

            if (this.ElementType == ElementType.Section)
            {
                var section = (Section)clone;
                foreach (HeaderFooter headerFooter in ((Section)this.element).HeadersFooters)
                {
                    section.HeadersFooters.Add(headerFooter.Clone(true));
                }
            }

            return (ElementNode)clone;
        }

        /// <summary>
        /// Formats one path segment as type, then "[index]" when attached, then " {content}" when
        /// content text is requested and non-empty.
        /// </summary>
        private string ToText(bool content)
        {
            var index = this.Index;
            var text = content ? ToContentText(this.element) : string.Empty;
            return
                this.ElementType +
                (index >= 0 ? "[" + index.ToString(CultureInfo.InvariantCulture) + "]" : string.Empty) +
                (string.IsNullOrEmpty(text) ? string.Empty : " {" + text + "}");
        }

        /// <summary>
        /// Builds a compact, markup-like text sketch of an element's content for debugging.
        /// Containers recurse into their inline or block collections. Types not listed give an
        /// empty string.
        /// </summary>
        private static string ToContentText(Element element)
        {
            switch (element.ElementType)
            {
                case ElementType.Run:
                    return "\"" + ((Run)element).Text + "\"";

                case ElementType.SpecialCharacter:
                    return "<" + ((SpecialCharacter)element).CharacterType + "/>";

                case ElementType.BookmarkStart:
                    return "<" + element.ElementType + " " + ((BookmarkStart)element).Name + "/>";

                case ElementType.BookmarkEnd:
                    return "<" + element.ElementType + " " + ((BookmarkEnd)element).Name + "/>";

                case ElementType.Field:
                    Field field = (Field)element;
                    return "<" + element.ElementType + " " + field.FieldType + " " + ToContentText((ElementCollection)field.InstructionInlines) + ">" + ToContentText((ElementCollection)field.ResultInlines) + "</" + element.ElementType + ">";

                case ElementType.Hyperlink:
                    Hyperlink hyperlink = (Hyperlink)element;
                    return "<" + element.ElementType + " " + hyperlink.Address + ">" + ToContentText((ElementCollection)hyperlink.DisplayInlines) + "</" + element.ElementType + ">";

                // The pilcrow marks the end of each paragraph in the sketch.
                case ElementType.Paragraph:
                    return ToContentText((ElementCollection)((Paragraph)element).Inlines) + "¶";

                case ElementType.Shape:
                    return "<" + element.ElementType + " " + ((Drawing.Shape)element).ShapeType + "/>";

                case ElementType.Group:
                    return ToContentText((ElementCollection)((Drawing.Group)element).DrawingsInternal);

                case ElementType.TextBox:
                    return ToContentText((ElementCollection)((TextBox)element).Blocks);

                case ElementType.TableOfEntries:
                case ElementType.Table:
                case ElementType.Picture:
                case ElementType.PreservedInline:
                    return "<" + element.ElementType + "/>";

                case ElementType.TableCell:
                    return ToContentText((ElementCollection)((Tables.TableCell)element).Blocks);

                default:
                    return string.Empty;
            }
        }

        private static string ToContentText(ElementCollection elements)
        {
            var text = new StringBuilder();
            foreach (Element element in elements)
            {
                text.Append(ToContentText(element));
            }
            return text.ToString();
        }

        /// <summary>
        /// Produces the path from the root, with segments separated by backslashes and content
        /// shown only on this node. Example: Section[0]\Paragraph[1]\Run[0] {"Hi"}.
        /// </summary>
        public override string ToString()
        {
            var text = new StringBuilder(this.ToText(true));
            var node = this.ParentNode;
            while (node != null)
            {
                // Each ancestor segment is prepended, so the root ends up first.
                text.Insert(0, '\\');
                text.Insert(0, node.ToText(false));
                node = node.ParentNode;
            }
            return text.ToString();
        }

        /// <summary>
        /// Two wrappers are equal when they wrap the same element instance; GetHashCode follows the
        /// same rule.
        /// </summary>
        public bool Equals(ElementNode other)
        {
            return !object.ReferenceEquals(other, null) && object.ReferenceEquals(this.element, other.element);
        }

        public override bool Equals(object obj)
        {
            return this.Equals(obj as ElementNode);
        }

        public override int GetHashCode()
        {
            return this.element.GetHashCode();
        }

        public static bool operator ==(ElementNode a, ElementNode b)
        {
            // Two nulls are equal, and a null left operand is never equal to a non-null right
            // operand.
            return ReferenceEquals(a, b) || (!ReferenceEquals(a, null) && a.Equals(b));
        }

        public static bool operator !=(ElementNode a, ElementNode b)
        {
            return !(a == b);
        }

        /// <summary>
        /// Creates new elements for GetOrAdd, and only for these types. A text box is created with
        /// an inline layout of 50 by 50 points.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<ElementType, Func<DocumentModel, Element>> factoryMap = new Dictionary<ElementType, Func<DocumentModel, Element>>
        {
            { ElementType.Section, doc => new Section(doc) },
            { ElementType.Paragraph, doc => new Paragraph(doc) },
            { ElementType.Run, doc => new Run(doc) },
            { ElementType.Table, doc => new Tables.Table(doc) },
            { ElementType.TableRow, doc => new Tables.TableRow(doc) },
            { ElementType.TableCell, doc => new Tables.TableCell(doc) },
            { ElementType.TextBox, doc => new TextBox(doc, (Layout)Layout.Inline(50, 50, LengthUnit.Point)) },
        };

        /// <summary>
        /// Both conversions map null to null, so nullable elements and nodes pass through
        /// unchanged.
        /// </summary>
        public static implicit operator ElementNode(Element element)
        {
            return element == null ? null : new ElementNode(element);
        }

        public static implicit operator Element(ElementNode elementNode)
        {
            return elementNode == null ? null : elementNode.element;
        }
    }
}
