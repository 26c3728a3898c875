/*
 * Tells a walk over XML nodes to return a node, skip it, or return its children.
 */
namespace RalsaLin.OpenXml.Xml
{
    internal enum XEnumerableAction
    {
        Return,
        Skip,
        ReturnChildren
    }
}
