/*
 * Rearranges the subtree of a parsed table element into proper table structure. FormatNodes walks
 * a snapshot of an element's children with mode naming the kind of container being walked. Each
 * table element is checked against the mode and, if misplaced, moved into a container tracked by
 * lastContainer, which is created as a colgroup, tbody or tr when needed and reused by following
 * siblings. Text and non-table elements found in table context are pulled out to the table's
 * parent, beside the table. The contents of such elements are walked in Invalid mode, so table
 * elements inside them are moved back into the table.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Html.Internal
{
    internal sealed class HtmlTableFormatter
    {
        private delegate HtmlElement GetParentElementHandler();
        /// <summary>
        /// Names the kind of container whose children are being walked; Invalid means inside an
        /// element that does not belong in a table.
        /// </summary>
        private enum Mode { Table, Caption, ColumnGroup, Column, Body, Row, Cell, Invalid }

        /// <summary>
        /// Ancestor tags that MoveToTable looks for, chosen per mode by GetTagNames.
        /// </summary>
        private static readonly string[] tableTag = new[] { "table" };
        private static readonly string[] columnGroupTag = new[] { "colgroup" };
        private static readonly string[] bodyTag = new[] { "tbody", "thead", "tfoot" };
        private static readonly string[] RowTag = new[] { "tr" };

        private readonly HtmlElement table;
        private readonly HtmlElement parent;
        /// <summary>
        /// The table's slot in the parent. Purged content goes after the table when the table is
        /// there, else at this slot, ahead of the table that is added later.
        /// </summary>
        private readonly int index;
        /// <summary>
        /// Number of nodes inserted into the parent so far, so that purged nodes keep their order;
        /// merged text does not count.
        /// </summary>
        private int purgedCount;
        /// <summary>
        /// Saved and restored around each nested walk.
        /// </summary>
        private Mode mode;
        /// <summary>
        /// Container that the last misplaced element was moved into, or that was created for it;
        /// reused so that consecutive cells share one generated row.
        /// </summary>
        private HtmlElement lastContainer;

        /// <summary>
        /// For a table already in its parent: purged content goes right after it.
        /// </summary>
        public HtmlTableFormatter(HtmlElement table)
        {
            this.table = table;
            parent = table.Parent as HtmlElement;
            if (parent != null)
                index = parent.Nodes.IndexOf(table);
        }

        /// <summary>
        /// For a table not yet added to parent: the slot is parent's current child count.
        /// </summary>
        public HtmlTableFormatter(HtmlElement table, HtmlElement parent)
        {
            this.table = table;
            this.parent = parent;
            if (this.parent != null)
                index = parent.Nodes.Count;
        }

        /// <summary>
        /// Queues node for removal from its element parent and, when the table has a parent,
        /// inserts node there at index plus the number of nodes already purged, one slot further if
        /// the table occupies index. Text placed directly after an existing text node is appended
        /// to that node instead. Without a parent, the node is only removed.
        /// </summary>
        private void PurgeInvalid(HtmlNode node, ICollection<HtmlNode> nodesToRemove)
        {
            if (node.Parent is HtmlElement)
                nodesToRemove.Add(node);

            if (parent == null)
                return;
            
            var position = index + purgedCount;
            if (parent.Nodes.IndexOf(table) == index)
                position++;
            if (node.NodeType == HtmlNodeType.Text && position > 0 && parent.Nodes[position - 1] is HtmlText previousText)
                previousText.Append(((HtmlText)node).Text);
            else
            {
                parent.Nodes.Insert(position, node);
                purgedCount++;
            }
        }

        /// <summary>
        /// Used when a table element sits inside a non-table element. It climbs from element to the
        /// first ancestor with a required tag, or to the table, and moves element into that
        /// ancestor just after the child on the path. When the table is reached, element is then
        /// formatted there in Table mode; for example, a tr inside a div inside the table lands
        /// after the div and then goes into a tbody.
        /// </summary>
        private void MoveToTable(HtmlElement element, params string[] requiredParentTags)
        {
            HtmlElement currentParent = null;
            var child = element;
            while ((currentParent = child.Parent as HtmlElement) != null)
            {
                if (Array.IndexOf(requiredParentTags, currentParent.TagName) >= 0)
                {
                    HtmlUtility.MoveElement(element, currentParent, currentParent.Nodes.IndexOf(child) + 1);
                    break;
                }
                if (currentParent.TagName == "table")
                {
                    HtmlUtility.MoveElement(element, currentParent, currentParent.Nodes.IndexOf(child) + 1);
                    var currentMode = mode;
                    mode = Mode.Table;
                    FormatElement(element, new HashSet<HtmlNode>());
                    mode = currentMode;
                    break;
                }
                child = currentParent;
            }
        }

        /// <summary>
        /// Only the modes that CheckMode is called with are mapped; any other mode throws.
        /// </summary>
        private static string[] GetTagNames(Mode mode)
        {
            switch (mode)
            {
                case Mode.Table:
                    return tableTag;
                case Mode.ColumnGroup:
                    return columnGroupTag;
                case Mode.Body:
                    return bodyTag;
                case Mode.Row:
                    return RowTag;
            }
            throw new NotSupportedException();
        }
        
        /// <summary>
        /// Leaves element in place when the walk is already in requiredMode. Inside an invalid
        /// element, the element is moved out toward the table; otherwise it goes into the container
        /// that parentHandler returns, which may create that container.
        /// </summary>
        private void CheckMode(HtmlElement element, Mode requiredMode, GetParentElementHandler parentHandler)
        {
            if (mode == requiredMode)
                return;
            if (mode == Mode.Invalid)
                MoveToTable(element, GetTagNames(requiredMode));
            else
                HtmlUtility.MoveElement(element, parentHandler());
        }

        /// <summary>
        /// Places the caption directly in the table; its children are not walked.
        /// </summary>
        private void FormatCaption(HtmlElement element)
        {
            CheckMode(element, Mode.Table, () =>
            {
                if (lastContainer != null && lastContainer.TagName == "table")
                    return lastContainer;
                return (lastContainer = table);
            });
        }

        private void FormatColumnGroup(HtmlElement element)
        {
            CheckMode(element, Mode.Table, () =>
            {
                if (lastContainer != null && lastContainer.TagName == "table")
                    return lastContainer;
                return (lastContainer = table);
            });
            FormatNodes(element, Mode.ColumnGroup);
        }

        /// <summary>
        /// A col outside a colgroup goes into the last colgroup, or into a new one appended to the
        /// table. Anything inside the col is then walked in Column mode and purged.
        /// </summary>
        private void FormatColumn(HtmlElement element)
        {
            CheckMode(element, Mode.ColumnGroup, () =>
            {
                if (lastContainer != null && lastContainer.TagName == "colgroup")
                    return lastContainer;
                lastContainer = new HtmlElement("colgroup");
                table.Nodes.Add(lastContainer);
                return lastContainer;
            });
            FormatNodes(element, Mode.Column);
        }

        private void FormatBody(HtmlElement element)
        {
            CheckMode(element, Mode.Table, () =>
            {
                if (lastContainer != null && lastContainer.TagName == "table")
                    return lastContainer;
                return (lastContainer = table);
            });
            FormatNodes(element, Mode.Body);
        }

        /// <summary>
        /// A tr found directly in the table goes into the last tbody, or into a new tbody appended
        /// to the table; its cells are then walked in Row mode.
        /// </summary>
        private void FormatRow(HtmlElement element)
        {
            CheckMode(element, Mode.Body, () =>
            {
                if (lastContainer != null && lastContainer.TagName == "tbody")
                    return lastContainer;
                lastContainer = new HtmlElement("tbody");
                table.Nodes.Add(lastContainer);
                return lastContainer;
            });
            FormatNodes(element, Mode.Row);
        }

        /// <summary>
        /// Example: for &lt;table&gt;&lt;td&gt;x&lt;/td&gt;&lt;td&gt;y&lt;/td&gt;&lt;/table&gt;,
        /// the first td finds no container, so a tbody holding a new tr is appended and the td is
        /// moved into that tr. lastContainer is then the tr, so the second td joins the same row.
        /// Cell contents are not walked.
        /// </summary>
        private void FormatCell(HtmlElement element)
        {
            CheckMode(element, Mode.Row, () =>
            {
                if (lastContainer != null && lastContainer.TagName == "tr")
                    return lastContainer;

                var tr = new HtmlElement("tr");
                if (lastContainer != null && lastContainer.TagName == "tbody")
                    lastContainer.Nodes.Add(tr);
                else
                    table.Nodes.Add(new HtmlElement("tbody", tr));

                return (lastContainer = tr);
            });
        }
        
        /// <summary>
        /// Only the outermost non-table element is purged; nested ones stay inside it. Its children
        /// are walked first, in Invalid mode, so table elements inside it are moved back into the
        /// table before it is taken out.
        /// </summary>
        private void FormatInvalid(HtmlElement element, ICollection<HtmlNode> nodesToRemove)
        {
            var mustPurge = mode != Mode.Invalid;
            FormatNodes(element, Mode.Invalid);
            if (mustPurge)
                PurgeInvalid(element, nodesToRemove);
        }

        private void FormatElement(HtmlElement element, ICollection<HtmlNode> nodesToRemove)
        {
            switch (element.TagName)
            {
                case "caption":
                    FormatCaption(element);
                    break;
                case "colgroup":
                    FormatColumnGroup(element);
                    break;
                case "col":
                    FormatColumn(element);
                    break;
                case "thead":
                case "tbody":
                case "tfoot":
                    FormatBody(element);
                    break;
                case "tr":
                    FormatRow(element);
                    break;
                case "th":
                case "td":
                    FormatCell(element);
                    break;
                default:
                    FormatInvalid(element, nodesToRemove);
                    break;
            }
        }

        /// <summary>
        /// Walks a copy of the children because formatting moves nodes while the loop runs; queued
        /// removals happen after the loop. Comments stay, text is kept only in Caption and Invalid
        /// modes, and any other node type is removed at once.
        /// </summary>
        private void FormatNodes(HtmlElement element, Mode newMode)
        {
            if (element.Nodes == null)
                return;

            var currentMode = mode;
            mode = newMode;
            var nodes = new HtmlNode[element.Nodes.Count];
            element.Nodes.CopyTo(nodes, 0);
            var nodesToRemove = new HashSet<HtmlNode>();
            foreach (var node in nodes)
            {
                switch (node.NodeType)
                {
                    case HtmlNodeType.Comment:
                        break;
                    case HtmlNodeType.Element:
                        FormatElement((HtmlElement)node, nodesToRemove);
                        break;
                    case HtmlNodeType.Text:
                        switch (newMode)
                        {
                            case Mode.Caption:
                            case Mode.Invalid:
                                break;
                            default:
                                PurgeInvalid(node, nodesToRemove);
                                break;
                        }
                        break;
                    default:
                        element.Nodes.Remove(node);
                        break;
                }
            }

            element.Nodes.RemoveAll(nodesToRemove);
            mode = currentMode;
        }

        /// <summary>
        /// Walks the table's own children in Table mode.
        /// </summary>
        public void Format()
        {
            FormatNodes(table, Mode.Table);
        }
    }
}
