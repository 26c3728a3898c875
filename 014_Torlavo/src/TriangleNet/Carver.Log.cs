using TriangleNet.Log;

namespace TriangleNet
{
    partial class Carver
    {
        /// <summary>The log the Carver writes to.</summary>
        internal static readonly SimpleLog Log = new SimpleLog();
    }
}
