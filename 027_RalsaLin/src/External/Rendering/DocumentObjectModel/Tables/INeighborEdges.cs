// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Tables
{
    internal interface INeighborEdges
    {
    }
}
