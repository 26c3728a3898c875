/*
 * Debugger proxy for Path. It shows the number of figures and, through RootHidden, lists the
 * figures themselves as root rows.
 */
using System.Reflection;
using System.Diagnostics;

namespace External.Fixed.Content
{
	[Obfuscation( Exclude = true )]
	internal sealed class PathDebugView
	{
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly Path path;


		public PathDebugView( Path path )
		{
			this.path = path;
		}


		public int Count
		{
			get { return this.path.Figures.Count; }
		}


		[DebuggerBrowsable( DebuggerBrowsableState.RootHidden )]
		public PathFigure[] Items
		{
			get { return this.path.Figures.ToArray(); }
		}
	}
}
