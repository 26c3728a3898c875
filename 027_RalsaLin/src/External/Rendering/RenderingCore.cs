// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Rendering
{
    internal abstract class Area
    {
    }

    internal sealed class Rectangle : Area
    {
    }

    internal abstract class RenderInfo
    {
    }

    internal abstract class FormatInfo
    {
    }

    internal sealed class LayoutInfo
    {
    }

    internal abstract class Renderer
    {
    }

    internal sealed class FieldInfos
    {
    }

    internal interface IAreaProvider
    {
    }

    [System.Flags] internal enum PageRenderOptions
    {
        None = 0,
        RenderHeader = 1,
        RenderContent = 2,
        RenderFooter = 4,
        RenderDefaultBackground = 8,
    }
}
