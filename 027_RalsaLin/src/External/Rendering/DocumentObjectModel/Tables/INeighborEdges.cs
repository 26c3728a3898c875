using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Tables
{
    internal interface INeighborEdges
    {
    }
}
