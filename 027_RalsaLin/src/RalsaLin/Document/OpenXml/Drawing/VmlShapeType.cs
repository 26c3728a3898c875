/*
 * Immutable holder of a shapetype's XML text, optional spt number and VmlShapeState, all fixed at
 * construction.
 */
namespace RalsaLin.Document.OpenXml.Drawing
{
    internal sealed class VmlShapeType
    {
        public VmlShapeType(string xml, int? spt, VmlShapeState state)
        {
            this.Xml = xml;
            this.Spt = spt;
            this.State = state;
        }

        public string Xml { get; }
        public int? Spt { get; }
        public VmlShapeState State { get; }
    }
}
