/*
 * A format state that reports true for every flag at once: it starts, ends, is complete at both
 * ends, and is empty of content.
 */
using External.Rendering.DocumentObjectModel;
namespace External.Rendering
{
    internal sealed class BreakFormatInfo : FormatInfo
    {
        public override bool IsEnding => true;
        public override bool IsStarting => true;
        public override bool IsComplete => true;
        public override bool StartingIsComplete => true;
        public override bool EndingIsComplete => true;
        public override bool IsEmpty => true;
    }
}
