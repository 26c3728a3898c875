/*
 * Debugger proxy for GroupDrawing. It shows the child count, and through RootHidden it lists the
 * children directly as the group's rows instead of under an Items node.
 */
using System.Reflection;
using System.Diagnostics;

namespace External.Fixed.Content
{
	[Obfuscation( Exclude = true )]
	internal sealed class GroupDrawingDebugView
	{
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly GroupDrawing group;


		public GroupDrawingDebugView( GroupDrawing group )
		{
			this.group = group;
		}


		public int Count
		{
			get { return this.group.Drawings.Count; }
		}


		[DebuggerBrowsable( DebuggerBrowsableState.RootHidden )]
		public Drawing[] Items
		{
			get { return this.group.Drawings.ToArray(); }
		}
	}
}
