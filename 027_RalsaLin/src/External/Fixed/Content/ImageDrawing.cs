/*
 * Leaf drawing that pairs an Image with drawing state and turns it into an ImageVisual positioned
 * by the state's transform.
 */
using System;
using System.Diagnostics;
using External.Fixed.StructureRecognition;
using RalsaLin.Drawing;


namespace External.Fixed.Content
{
	internal sealed class ImageDrawing: ContentDrawing
	{
		public Image Image { get; private set; }


		public ImageDrawing( Image image, DrawingState state )
			: base( state )
		{
			if ( image == null )
			{
				throw new ArgumentNullException( "image" );
			}
			this.Image = image;
		}


		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		public override DrawingType DrawingType
		{
			get { return DrawingType.Image; }
		}


		public ImageVisual ToVisual( Matrix ctm )
		{
			// The image fills the unit square, so mapping its corners (0,0) and (1,1) through the
			// combined matrix gives its rectangle. With an identity ctm and a transform scaling by
			// 100 and 50, that rectangle is 100 by 50.
			Matrix matrix = ctm.Prepend( this.State.Transform );
			return new ImageVisual( new Rectangle( matrix.Prepend( new Point( 0, 0 ) ), matrix.Prepend( new Point( 1, 1 ) ) ), this.Image );
		}

	}
}
