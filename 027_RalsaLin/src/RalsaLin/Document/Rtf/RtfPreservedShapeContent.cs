/*
 * Holds one preserved shape instruction. It stays null until a caller assigns one, and it can be
 * replaced or cleared at any time.
 */
namespace RalsaLin.Document.Rtf
{
	internal sealed class RtfPreservedShapeContent
	{
		private RtfPreservedShapeInstruction shapeInstruction;

		public RtfPreservedShapeInstruction ShapeInstruction
		{
			get
			{
				return this.shapeInstruction;
			}
			set
			{
				this.shapeInstruction = value;
			}
		}
	}
}
