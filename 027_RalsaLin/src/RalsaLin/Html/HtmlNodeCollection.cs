/*
 * Holds the child nodes of one HTML node and keeps each node's parent link in step with changes
 * made through the collection. Inserting or replacing a node attaches it to the owning parent, and
 * removing or clearing detaches it. It also offers lazy filters by node type and by element tag. A
 * bulk removal chooses between two strategies depending on how many nodes are removed.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace RalsaLin.Html
{
    internal sealed class HtmlNodeCollection : Collection<HtmlNode>
    {
        /// <summary>
        /// The node that owns this collection; it is handed to each node that is inserted or set.
        /// </summary>
        private readonly HtmlNode parent;

        internal HtmlNodeCollection(HtmlNode parent)
        {
            this.parent = parent;
        }

        internal HtmlNodeCollection(HtmlNode parent, params HtmlNode[] items)
            : this(parent, (IList<HtmlNode>)items)
        { }

        /// <summary>
        /// Wraps the given list rather than copying it, so that list becomes the backing store;
        /// nodes already in it are not given this parent here.
        /// </summary>
        internal HtmlNodeCollection(HtmlNode parent, IList<HtmlNode> items)
            : base(items)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Null is rejected, and the incoming node is attached before the node it replaces is
        /// detached.
        /// </summary>
        protected override void SetItem(int index, HtmlNode item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }

            item.SetParent(parent);

            var oldItem = this[index];
            if (oldItem != null)
            {
                oldItem.SetParent(null);
            }

            base.SetItem(index, item);
        }

        protected override void InsertItem(int index, HtmlNode item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }

            item.SetParent(parent);

            base.InsertItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            var item = this[index];
            if (item != null)
            {
                item.SetParent(null);
            }
            base.RemoveItem(index);
        }

        /// <summary>
        /// Detaches every node before emptying, so no dropped node still points at this parent.
        /// </summary>
        protected override void ClearItems()
        {
            foreach (var item in this)
            {
                item.SetParent(null);
            }

            base.ClearItems();
        }

        /// <summary>
        /// Yields lazily, in collection order, each node whose type is among the given ones; with
        /// no types given, nothing is yielded.
        /// </summary>
        public IEnumerable<HtmlNode> GetNodesByType(params HtmlNodeType[] nodeTypes)
        {
            IList<HtmlNodeType> types = nodeTypes;
            foreach (var node in this)
            {
                if (types.Contains(node.NodeType))
                {
                    yield return node;
                }
            }
        }

        /// <summary>
        /// Returns the first match or null, and the lazy search stops at that node.
        /// </summary>
        public HtmlNode GetNodeByType(params HtmlNodeType[] nodeTypes)
        {
            foreach (var node in GetNodesByType(nodeTypes))
            {
                return node;
            }

            return null;
        }

        public IEnumerable<HtmlElement> GetElements()
        {
            foreach (var node in this)
            {
                if (node.NodeType == HtmlNodeType.Element)
                {
                    yield return (HtmlElement)node;
                }
            }
        }

        /// <summary>
        /// Tag names are compared with ordinal, case-sensitive string equality.
        /// </summary>
        public IEnumerable<HtmlElement> GetElementsByTag(string tagName)
        {
            foreach (var node in this)
            {
                if (node.NodeType == HtmlNodeType.Element)
                {
                    HtmlElement element = (HtmlElement)node;
                    if (element.TagName == tagName)
                    {
                        yield return element;
                    }
                }
            }
        }

        public HtmlElement GetElementByTag(string tagName)
        {
            foreach (var element in GetElementsByTag(tagName))
            {
                return element;
            }

            return null;
        }

        /// <summary>
        /// With fewer than five nodes to remove, each is removed by a search. With five or more,
        /// the contents are copied and cleared, and the kept nodes are re-added in their old order,
        /// which detaches all nodes and reattaches only the survivors. For example, removing 2 of
        /// 10 nodes makes two Remove calls, while removing 6 of 10 rebuilds the list with 4 nodes.
        /// </summary>
        public void RemoveAll(HashSet<HtmlNode> nodesToRemove)
        {
            if (nodesToRemove.Count < 5)
            {
                foreach (var node in nodesToRemove)
                {
                    Remove(node);
                }
            }
            else
            {
                var nodes = new HtmlNode[Count];
                CopyTo(nodes, 0);
                Clear();

                foreach (var node in nodes.Where(node => !nodesToRemove.Contains(node)))
                {
                    Add(node);
                }
            }
        }
    }
}
