/*
 * Reads a DrawingML custom-geometry XML document into an AdjustGeometry. Deserialize hands the
 * root element to ReadAdjustGeometry. That method sends each known list element to its own reader,
 * and the readers go down to points and values. Only elements in the DrawingML main namespace are
 * matched; anything else is skipped. Path commands are fed in document order into an AdjustPath
 * builder context.
 */
using System.Collections.Generic;
using System.IO;
using System.Xml;
using RalsaLin.Xml;

namespace RalsaLin.DrawingML;

static class AdjustGeometrySerializer
{
    /// <summary>
    /// The read-only name table is pre-filled with every constant in the nested class a, and every
    /// reader created by Deserialize shares it.
    /// </summary>
    static readonly XNameTable nameTable = XNameTable.CreateReadOnly(a.All);

    public static AdjustGeometry Deserialize(Stream stream)
    {
        // XNode.Read opens the stream with these settings and passes the root node to
        // ReadAdjustGeometry, whose result is returned.
        return XNode.Read(stream, ReadAdjustGeometry, new XmlReaderSettings { NameTable = nameTable });
    }

    /// <summary>
    /// Each child is matched by local name after the namespace check. If a list element appears
    /// twice, the later one replaces the earlier result.
    /// </summary>
    static AdjustGeometry ReadAdjustGeometry(XNode custGeom)
    {
        AdjustGuide[]? values = null;
        AdjustGuide[]? guides = null;
        AdjustHandle[]? handles = null;
        AdjustConnectionSite[]? connectionSites = null;
        // Stays at its default value when the document has no rect element.
        AdjustRect textRectangle = new();
        AdjustPath[]? paths = null;

        foreach (XNode element in custGeom)
        {
            if (element.Name.Namespace == a.Namespace)
            {
                switch (element.Name.Value)
                {
                    case a.avLst:
                        values = ReadAdjustGuides(element);
                        break;
                    case a.gdLst:
                        guides = ReadAdjustGuides(element);
                        break;
                    case a.ahLst:
                        handles = ReadAdjustHandles(element);
                        break;
                    case a.cxnLst:
                        connectionSites = ReadAdjustConnectionSites(element);
                        break;
                    case a.rect:
                        textRectangle = ReadAdjustRect(element);
                        break;
                    case a.pathLst:
                        paths = ReadAdjustPaths(element);
                        break;
                }
            }
        }

        // Lists left null here are replaced with empty arrays by the AdjustGeometry constructor.
        return new AdjustGeometry(paths!, values, guides, handles, connectionSites, textRectangle);
    }

    /// <summary>
    /// Serves both avLst and gdLst. Document order is kept, which matters because AdjustContext.Set
    /// evaluates guides in array order.
    /// </summary>
    static AdjustGuide[] ReadAdjustGuides(XNode gdLst)
    {
        List<AdjustGuide> guides = [];

        foreach (XNode element in gdLst)
        {
            // Comparing the local name first skips the namespace check for most unrelated
            // elements.
            if (element.Name.Value == a.gd && element.Name.Namespace == a.Namespace)
            {
                guides.Add(ReadAdjustGuide(element));
            }
        }

        return guides.ToArray();
    }

    static AdjustGuide ReadAdjustGuide(XNode gd)
    {
        // The formula text is parsed once here. Evaluation waits until the guide is set on an
        // AdjustContext.
        return new AdjustGuide(gd[a.name]!, AdjustGuideFormula.Parse(gd[a.fmla]!));
    }

    /// <summary>
    /// ahXY and ahPolar handles are kept together in document order, and any other child is
    /// ignored.
    /// </summary>
    static AdjustHandle[] ReadAdjustHandles(XNode ahLst)
    {
        List<AdjustHandle> handles = [];

        foreach (XNode element in ahLst)
        {
            if (element.Name.Namespace == a.Namespace)
            {
                switch (element.Name.Value)
                {
                    case a.ahXY:
                        handles.Add(ReadXYAdjustHandle(element));
                        break;
                    case a.ahPolar:
                        handles.Add(ReadPolarAdjustHandle(element));
                        break;
                }
            }
        }

        return handles.ToArray();
    }

    static AdjustHandle ReadXYAdjustHandle(XNode ahXY)
    {
        // Each axis bundles the guide name it adjusts with that axis's min and max attributes.
        AdjustHandleComponent x = new(ahXY[a.gdRefX], AdjustValue.Parse(ahXY[a.minX]), AdjustValue.Parse(ahXY[a.maxX]));
        AdjustHandleComponent y = new(ahXY[a.gdRefY], AdjustValue.Parse(ahXY[a.minY]), AdjustValue.Parse(ahXY[a.maxY]));
        AdjustPoint position = new();

        // Only the first pos child is used; the loop stops there. Without one, the position stays
        // at its default.
        foreach (XNode element in ahXY)
        {
            if (element.Name.Value == a.pos && element.Name.Namespace == a.Namespace)
            {
                position = ReadAdjustPoint(element);
                break;
            }
        }

        return new AdjustHandle(AdjustHandleType.XY, x, y, position);
    }

    static AdjustHandle ReadPolarAdjustHandle(XNode ahPolar)
    {
        // A polar handle fills the same two component slots as an XY handle: radius in the first,
        // angle in the second. AdjustHandleType tells the two layouts apart.
        AdjustHandleComponent r = new(ahPolar[a.gdRefR], AdjustValue.Parse(ahPolar[a.minR]), AdjustValue.Parse(ahPolar[a.maxR]));
        AdjustHandleComponent angle = new(ahPolar[a.gdRefAng], AdjustValue.Parse(ahPolar[a.minAng]), AdjustValue.Parse(ahPolar[a.maxAng]));
        AdjustPoint position = new();

        foreach (XNode element in ahPolar)
        {
            if (element.Name.Value == a.pos && element.Name.Namespace == a.Namespace)
            {
                position = ReadAdjustPoint(element);
                break;
            }
        }

        return new AdjustHandle(AdjustHandleType.Polar, r, angle, position);
    }

    /// <summary>
    /// Keeps only cxn children, in document order.
    /// </summary>
    static AdjustConnectionSite[] ReadAdjustConnectionSites(XNode cxnLst)
    {
        List<AdjustConnectionSite> connectionSites = [];

        foreach (XNode element in cxnLst)
        {
            if (element.Name.Value == a.cxn && element.Name.Namespace == a.Namespace)
            {
                connectionSites.Add(ReadAdjustConnectionSite(element));
            }
        }

        return connectionSites.ToArray();
    }

    static AdjustConnectionSite ReadAdjustConnectionSite(XNode cxn)
    {
        // The angle comes from the ang attribute. The position comes from the first pos child, or
        // stays default if there is none.
        AdjustValue angle = AdjustValue.Parse(cxn[a.ang]);
        AdjustPoint position = new();

        foreach (XNode element in cxn)
        {
            if (element.Name.Value == a.pos && element.Name.Namespace == a.Namespace)
            {
                position = ReadAdjustPoint(element);
                break;
            }
        }

        return new AdjustConnectionSite(angle, position);
    }

    static AdjustRect ReadAdjustRect(XNode rect)
    {
        // Reads the four edges from the l, t, r and b attributes of the rect element.
        return new AdjustRect(AdjustValue.Parse(rect[a.l]), AdjustValue.Parse(rect[a.t]), AdjustValue.Parse(rect[a.r]), AdjustValue.Parse(rect[a.b]));
    }

    /// <summary>
    /// Keeps only path children, in document order, each becoming one AdjustPath.
    /// </summary>
    static AdjustPath[] ReadAdjustPaths(XNode pathLst)
    {
        List<AdjustPath> paths = [];

        foreach (XNode element in pathLst)
        {
            if (element.Name.Value == a.path && element.Name.Namespace == a.Namespace)
            {
                paths.Add(ReadAdjustPath(element));
            }
        }

        return paths.ToArray();
    }

    static AdjustPath ReadAdjustPath(XNode path)
    {
        // Open returns a builder context for a new path. Its attributes are set first, then its
        // drawing commands are replayed, and Close produces the finished path.
        AdjustPath.Context context = new AdjustPath().Open();

        foreach (XAttribute attribute in path.Attributes)
        {
            // Only attributes with no namespace are matched; any other attribute is ignored.
            if (attribute.Name.Namespace == null)
            {
                switch (attribute.Name.Value)
                {
                    case a.w:
                        context.SetWidth(attribute.GetValue<long>());
                        break;
                    case a.h:
                        context.SetHeight(attribute.GetValue<long>());
                        break;
                    case a.fill:
                        context.SetFill(attribute.GetValue<AdjustPathFillMode>());
                        break;
                    case a.stroke:
                        context.SetStroke(attribute.GetValue<bool>());
                        break;
                    case a.extrusionOk:
                        context.SetExtrusionAllowed(attribute.GetValue<bool>());
                        break;
                }
            }
        }

        // Three slots cover the most points any command reads, which is cubicBezTo. One buffer
        // serves every command of this path.
        AdjustPoint[] points = new AdjustPoint[3];

        foreach (XNode command in path)
        {
            if (command.Name.Namespace == a.Namespace)
            {
                switch (command.Name.Value)
                {
                    case a.moveTo:
                        ReadAdjustPoints(command, points);
                        // moveTo starts a new figure at its single point. lnTo, quadBezTo and
                        // cubicBezTo read one, two and three points from the buffer.
                        context.BeginFigure(points[0]);
                        break;
                    case a.lnTo:
                        ReadAdjustPoints(command, points);
                        context.LineTo(points[0]);
                        break;
                    case a.quadBezTo:
                        ReadAdjustPoints(command, points);
                        context.QuadraticBezierTo(points[0], points[1]);
                        break;
                    case a.cubicBezTo:
                        ReadAdjustPoints(command, points);
                        context.BezierTo(points[0], points[1], points[2]);
                        break;
                    case a.arcTo:
                        // arcTo has no point children; its radii and angles come from attributes.
                        context.ArcTo(AdjustValue.Parse(command[a.wR]), AdjustValue.Parse(command[a.hR]), AdjustValue.Parse(command[a.stAng]), AdjustValue.Parse(command[a.swAng]));
                        break;
                    case a.close:
                        context.CloseFigure();
                        break;
                }
            }
        }

        return context.Close();
    }

    /// <summary>
    /// Fills the buffer from index 0 in document order with the pt children only. A fourth pt child
    /// throws IndexOutOfRangeException.
    /// </summary>
    static void ReadAdjustPoints(XNode parent, AdjustPoint[] points)
    {
        int index = 0;

        foreach (XNode point in parent)
        {
            if (point.Name.Value == a.pt && point.Name.Namespace == a.Namespace)
            {
                points[index++] = ReadAdjustPoint(point);
            }
        }
    }

    static AdjustPoint ReadAdjustPoint(XNode pt)
    {
        return new AdjustPoint(AdjustValue.Parse(pt[a.x]), AdjustValue.Parse(pt[a.y]));
    }

    /// <summary>
    /// Each constant is set through nameof, so its value is exactly its identifier, matching the
    /// XML local names. Namespace holds the DrawingML main namespace URI.
    /// </summary>
    static class a
    {
        public const string
            Namespace = "http://schemas.openxmlformats.org/drawingml/2006/main",
            custGeom = nameof(custGeom),
            avLst = nameof(avLst),
            gdLst = nameof(gdLst),
            ahLst = nameof(ahLst),
            cxnLst = nameof(cxnLst),
            rect = nameof(rect),
            pathLst = nameof(pathLst),
            gd = nameof(gd),
            ahXY = nameof(ahXY),
            ahPolar = nameof(ahPolar),
            cxn = nameof(cxn),
            path = nameof(path),
            pos = nameof(pos),
            close = nameof(close),
            moveTo = nameof(moveTo),
            lnTo = nameof(lnTo),
            arcTo = nameof(arcTo),
            quadBezTo = nameof(quadBezTo),
            cubicBezTo = nameof(cubicBezTo),
            pt = nameof(pt),
            name = nameof(name),
            fmla = nameof(fmla),
            gdRefX = nameof(gdRefX),
            minX = nameof(minX),
            maxX = nameof(maxX),
            gdRefY = nameof(gdRefY),
            minY = nameof(minY),
            maxY = nameof(maxY),
            gdRefR = nameof(gdRefR),
            minR = nameof(minR),
            maxR = nameof(maxR),
            gdRefAng = nameof(gdRefAng),
            minAng = nameof(minAng),
            maxAng = nameof(maxAng),
            ang = nameof(ang),
            l = nameof(l),
            t = nameof(t),
            r = nameof(r),
            b = nameof(b),
            w = nameof(w),
            h = nameof(h),
            fill = nameof(fill),
            stroke = nameof(stroke),
            extrusionOk = nameof(extrusionOk),
            wR = nameof(wR),
            hR = nameof(hR),
            stAng = nameof(stAng),
            swAng = nameof(swAng),
            x = nameof(x),
            y = nameof(y);

        /// <summary>
        /// Collects the constant values that seed the shared name table in
        /// AdjustGeometrySerializer.
        /// </summary>
        public static readonly IEnumerable<string> All = typeof(a).GetConstStringFields(Namespace, custGeom, avLst, gdLst, ahLst, cxnLst, rect, pathLst, gd, ahXY, ahPolar, cxn, path, pos, close, moveTo, lnTo, arcTo, quadBezTo, cubicBezTo, pt, name, fmla, gdRefX, minX, maxX, gdRefY, minY, maxY, gdRefR, minR, maxR, gdRefAng, minAng, maxAng, ang, l, t, r, b, w, h, fill, stroke, extrusionOk, wR, hR, stAng, swAng, x, y);
    }
}
