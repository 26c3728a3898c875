using System;

using External.Fixed.Structure;
using System.Timers;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Type of linkage method between objects in clustering
	/// </summary>
	internal enum ClusteringLinkageMethod
	{
		/// <summary>
		/// Using closest object as a cluster
		/// </summary>
		SingleLinkage,

		/// <summary>
		/// Using farthest object as a cluster
		/// </summary>
		CompleteLinkage,

		/// <summary>
		/// Using average distance between objects as a cluster
		/// </summary>
		AverageLinkage
	} // ClusteringLinkageMethod
}
