/*
 * Group drawing labelled with a required tag and an optional numeric id, both shown in its
 * debugger text.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Text;


namespace External.Fixed.Content
{
	internal sealed class MarkedDrawing: GroupDrawing
	{
		public string Tag { get; private set; }


		public int? Id { get; private set; }


		public MarkedDrawing( string tag, int? id )
		{
			if ( tag == null )
			{
				throw new ArgumentNullException( "tag" );
			}
			this.Tag = tag;
			this.Id = id;
		}


		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		public override DrawingType DrawingType
		{
			get { return DrawingType.Marked; }
		}


		protected override void ToString( StringBuilder sb )
		{
			sb.AppendFormat( CultureInfo.InvariantCulture, "Tag = '{0}'", this.Tag );
			// The id is appended only when present, so tag 'P' with id 3 gives "Tag = 'P', Id = 3
			// " with a trailing space.
			if ( this.Id.HasValue )
			{
				sb.AppendFormat( CultureInfo.InvariantCulture, ", Id = {0} ", this.Id );
			}
		}
	}
}
