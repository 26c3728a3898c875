/*
 * Base for drawings that hold child drawings. The constructor passes the group itself to a new
 * DrawingCollection. GetContentDrawings walks the tree depth first and yields each leaf
 * ContentDrawing. ToText joins the Text of descendant TextDrawing items whose text is non-empty.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Text;


namespace External.Fixed.Content
{
	[DebuggerDisplay("{ToString(),nq}")]
	[DebuggerTypeProxy(typeof(GroupDrawingDebugView))]
	internal abstract class GroupDrawing: Drawing
	{
		public DrawingCollection Drawings { get; private set; }


		[SuppressMessage( "Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors" )]
		internal GroupDrawing()
		{
			this.Drawings = new DrawingCollection( this );
		}


		public IEnumerable<ContentDrawing> GetContentDrawings()
		{
			foreach ( var item in this.Drawings )
			{
				var drawing = item as ContentDrawing;

				if ( drawing != null )
				{
					yield return drawing;
				}
				else
				{
					// A child that is not a ContentDrawing is cast to GroupDrawing, so a child of
					// any other kind makes this cast throw during enumeration.
					foreach ( var childDrawing in ( ( GroupDrawing )item ).GetContentDrawings() )
					{
						yield return childDrawing;
					}
				}
			}
		}


		public sealed override string ToText()
		{
			var sb = new StringBuilder();

			foreach ( var drawing in this.Drawings.GetDescendants<TextDrawing>( x => !string.IsNullOrEmpty( x.Text ) ) )
			{
				sb.Append( drawing.Text );
			}
			return sb.ToString();
		}


	}
}
