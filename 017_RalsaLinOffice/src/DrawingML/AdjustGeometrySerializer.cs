/*
 * Parses a DrawingML custom-geometry XML document into an AdjustGeometry. Deserialize reads the
 * stream with a shared read-only name table and hands the root element to ReadAdjustGeometry. That
 * method sends each child in the DrawingML main namespace to a reader for adjust values, guides,
 * handles, connection sites, the text rectangle or paths. Children in other namespaces, and names
 * it does not know, are skipped. Each path element drives its own path builder: attributes set the
 * path's properties first, then child commands add figures in document order, and Close returns
 * the result.
 */
using System.Collections.Generic;
using System.IO;
using System.Xml;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.DrawingML
{
    internal static class AdjustGeometrySerializer
    {
        /// <summary>
        /// Each constant's value equals its identifier through nameof, so the switch cases below
        /// match the XML local names exactly.
        /// </summary>
        private static class MetaX
        {
            public const string Namespace = "http://schemas.openxmlformats.org/drawingml/2006/main";
            public const string custGeom = nameof(custGeom);
            public const string avLst = nameof(avLst);
            public const string gdLst = nameof(gdLst);
            public const string ahLst = nameof(ahLst);
            public const string cxnLst = nameof(cxnLst);
            public const string rect = nameof(rect);
            public const string pathLst = nameof(pathLst);
            public const string gd = nameof(gd);
            public const string ahXY = nameof(ahXY);
            public const string ahPolar = nameof(ahPolar);
            public const string cxn = nameof(cxn);
            public const string path = nameof(path);
            public const string pos = nameof(pos);
            public const string close = nameof(close);
            public const string moveTo = nameof(moveTo);
            public const string lnTo = nameof(lnTo);
            public const string arcTo = nameof(arcTo);
            public const string quadBezTo = nameof(quadBezTo);
            public const string cubicBezTo = nameof(cubicBezTo);
            public const string pt = nameof(pt);
            public const string name = nameof(name);
            public const string fmla = nameof(fmla);
            public const string gdRefX = nameof(gdRefX);
            public const string minX = nameof(minX);
            public const string maxX = nameof(maxX);
            public const string gdRefY = nameof(gdRefY);
            public const string minY = nameof(minY);
            public const string maxY = nameof(maxY);
            public const string gdRefR = nameof(gdRefR);
            public const string minR = nameof(minR);
            public const string maxR = nameof(maxR);
            public const string gdRefAng = nameof(gdRefAng);
            public const string minAng = nameof(minAng);
            public const string maxAng = nameof(maxAng);
            public const string ang = nameof(ang);
            public const string l = nameof(l);
            public const string t = nameof(t);
            public const string r = nameof(r);
            public const string b = nameof(b);
            public const string w = nameof(w);
            public const string h = nameof(h);
            public const string fill = nameof(fill);
            public const string stroke = nameof(stroke);
            public const string extrusionOk = nameof(extrusionOk);
            public const string wR = nameof(wR);
            public const string hR = nameof(hR);
            public const string stAng = nameof(stAng);
            public const string swAng = nameof(swAng);
            public const string x = nameof(x);
            public const string y = nameof(y);

            /// <summary>
            /// Collects the values of the string constants listed here, which seed the name table
            /// used while reading.
            /// </summary>
            public static readonly IEnumerable<string> All = typeof(MetaX).GetConstStringFields(new[]
            {
                Namespace, custGeom, avLst, gdLst, ahLst, cxnLst, rect, pathLst, gd, ahXY, ahPolar, cxn, path, pos, close,
                moveTo, lnTo, arcTo, quadBezTo, cubicBezTo, pt, name, fmla, gdRefX, minX, maxX, gdRefY, minY, maxY,
                gdRefR, minR, maxR, gdRefAng, minAng, maxAng, ang, l, t, r, b, w, h, fill, stroke, extrusionOk,
                wR, hR, stAng, swAng, x, y
            });
        }

        /// <summary>
        /// Built once and shared by every Deserialize call. It is read-only, so reading cannot add
        /// names to it.
        /// </summary>
        private static readonly XNameTable nameTable = XNameTable.CreateReadOnly(MetaX.All);

        public static AdjustGeometry Deserialize(Stream stream) => XNode.Read(stream, ReadAdjustGeometry, new XmlReaderSettings { NameTable = nameTable });

        /// <summary>
        /// If a section appears more than once, the last one wins. Missing sections stay null, and
        /// the AdjustGeometry constructor turns them into empty arrays, except paths, which stays
        /// null. A missing rect leaves the default rectangle.
        /// </summary>
        private static AdjustGeometry ReadAdjustGeometry(XNode custGeom)
        {
            AdjustGuide[] values = null;
            AdjustGuide[] guides = null;
            AdjustHandle[] handles = null;
            AdjustConnectionSite[] connectionSites = null;
            AdjustRect textRectangle = default;
            AdjustPath[] paths = null;

            foreach (var node in custGeom)
            {
                // Only elements in the DrawingML main namespace are considered. An element with a
                // matching local name but another namespace is ignored.
                if (node.Name.Namespace == MetaX.Namespace)
                {
                    switch (node.Name.Value)
                    {
                        case MetaX.avLst: values = ReadAdjustGuides(node); break;
                        case MetaX.gdLst: guides = ReadAdjustGuides(node); break;
                        case MetaX.ahLst: handles = ReadAdjustHandles(node); break;
                        case MetaX.cxnLst: connectionSites = ReadAdjustConnectionSites(node); break;
                        case MetaX.rect: textRectangle = ReadAdjustRect(node); break;
                        case MetaX.pathLst: paths = ReadAdjustPaths(node); break;
                    }
                }
            }

            return new AdjustGeometry(paths, values, guides, handles, connectionSites, textRectangle);
        }

        /// <summary>
        /// Used for both avLst and gdLst. Document order is kept, which matters because
        /// AdjustContext.Set evaluates guides in array order and a formula can only read earlier
        /// names.
        /// </summary>
        private static AdjustGuide[] ReadAdjustGuides(XNode gdLst)
        {
            var guides = new List<AdjustGuide>();

            foreach (var node in gdLst)
            {
                // Only gd children are collected, and anything else inside the list is skipped.
                if (node.Name.Value == MetaX.gd && node.Name.Namespace == MetaX.Namespace)
                    guides.Add(ReadAdjustGuide(node));
            }

            return guides.ToArray();
        }

        /// <summary>
        /// The name attribute becomes the key under which the evaluated result is later stored, and
        /// fmla is parsed into a formula object.
        /// </summary>
        private static AdjustGuide ReadAdjustGuide(XNode gd) => new AdjustGuide(gd[MetaX.name], AdjustGuideFormula.Parse(gd[MetaX.fmla]));

        /// <summary>
        /// XY and polar handles are collected into one array in document order, and any other child
        /// is skipped.
        /// </summary>
        private static AdjustHandle[] ReadAdjustHandles(XNode ahLst)
        {
            var handles = new List<AdjustHandle>();

            foreach (var node in ahLst)
            {
                if (node.Name.Namespace == MetaX.Namespace)
                {
                    switch (node.Name.Value)
                    {
                        case MetaX.ahXY: handles.Add(ReadXYAdjustHandle(node)); break;
                        case MetaX.ahPolar: handles.Add(ReadPolarAdjustHandle(node)); break;
                    }
                }
            }

            return handles.ToArray();
        }

        /// <summary>
        /// Each axis is built from its guide reference and its parsed min and max. Only the first
        /// pos child is used. If there is none, the handle gets the default point.
        /// </summary>
        private static AdjustHandle ReadXYAdjustHandle(XNode ahXY)
        {
            var x = new AdjustHandleComponent(ahXY[MetaX.gdRefX], AdjustValue.Parse(ahXY[MetaX.minX]), AdjustValue.Parse(ahXY[MetaX.maxX]));
            var y = new AdjustHandleComponent(ahXY[MetaX.gdRefY], AdjustValue.Parse(ahXY[MetaX.minY]), AdjustValue.Parse(ahXY[MetaX.maxY]));
            var position = default(AdjustPoint);

            foreach (var node in ahXY)
            {
                if (node.Name.Value == MetaX.pos && node.Name.Namespace == MetaX.Namespace)
                {
                    position = ReadAdjustPoint(node);
                    break;
                }
            }

            return new AdjustHandle(AdjustHandleType.XY, x, y, position);
        }

        /// <summary>
        /// The radius component fills the first component slot and the angle the second, the same
        /// slots that an XY handle uses for x and y. AdjustHandleType.Polar tells which reading
        /// applies.
        /// </summary>
        private static AdjustHandle ReadPolarAdjustHandle(XNode ahPolar)
        {
            var r = new AdjustHandleComponent(ahPolar[MetaX.gdRefR], AdjustValue.Parse(ahPolar[MetaX.minR]), AdjustValue.Parse(ahPolar[MetaX.maxR]));
            var angle = new AdjustHandleComponent(ahPolar[MetaX.gdRefAng], AdjustValue.Parse(ahPolar[MetaX.minAng]), AdjustValue.Parse(ahPolar[MetaX.maxAng]));
            var position = default(AdjustPoint);

            foreach (var node in ahPolar)
            {
                if (node.Name.Value == MetaX.pos && node.Name.Namespace == MetaX.Namespace)
                {
                    position = ReadAdjustPoint(node);
                    break;
                }
            }

            return new AdjustHandle(AdjustHandleType.Polar, r, angle, position);
        }

        /// <summary>
        /// Only cxn children are collected, in document order.
        /// </summary>
        private static AdjustConnectionSite[] ReadAdjustConnectionSites(XNode cxnLst)
        {
            var sites = new List<AdjustConnectionSite>();

            foreach (var node in cxnLst)
            {
                if (node.Name.Value == MetaX.cxn && node.Name.Namespace == MetaX.Namespace)
                    sites.Add(ReadAdjustConnectionSite(node));
            }

            return sites.ToArray();
        }

        /// <summary>
        /// The angle comes from the ang attribute, and the position from the first pos child.
        /// Without a pos child, the default point is used.
        /// </summary>
        private static AdjustConnectionSite ReadAdjustConnectionSite(XNode cxn)
        {
            var angle = AdjustValue.Parse(cxn[MetaX.ang]);
            var position = default(AdjustPoint);

            foreach (var node in cxn)
            {
                if (node.Name.Value == MetaX.pos && node.Name.Namespace == MetaX.Namespace)
                {
                    position = ReadAdjustPoint(node);
                    break;
                }
            }

            return new AdjustConnectionSite(angle, position);
        }

        /// <summary>
        /// The arguments are passed in left, top, right, bottom order.
        /// </summary>
        private static AdjustRect ReadAdjustRect(XNode rect) => new AdjustRect(AdjustValue.Parse(rect[MetaX.l]), AdjustValue.Parse(rect[MetaX.t]), AdjustValue.Parse(rect[MetaX.r]), AdjustValue.Parse(rect[MetaX.b]));

        private static AdjustPath[] ReadAdjustPaths(XNode pathLst)
        {
            var paths = new List<AdjustPath>();

            foreach (var node in pathLst)
            {
                if (node.Name.Value == MetaX.path && node.Name.Namespace == MetaX.Namespace)
                    paths.Add(ReadAdjustPath(node));
            }

            return paths.ToArray();
        }

        /// <summary>
        /// A builder is opened for each path. All attributes are applied before any drawing
        /// command, so width, height, fill and stroke are set before figures are added.
        /// </summary>
        private static AdjustPath ReadAdjustPath(XNode path)
        {
            var pathContext = new AdjustPath().Open();
            AdjustPoint[] points;

            using (var enumerator = path.Attributes.GetEnumerator())
            {
                while (enumerator.MoveNext())
                {
                    var attribute = enumerator.Current;
                    // Only unprefixed attributes are read. Attributes in any namespace, and
                    // unknown names, are ignored.
                    if (attribute.Name.Namespace == null)
                    {
                        switch (attribute.Name.Value)
                        {
                            case MetaX.w: pathContext.SetWidth(attribute.GetValue<long>()); break;
                            case MetaX.h: pathContext.SetHeight(attribute.GetValue<long>()); break;
                            case MetaX.fill: pathContext.SetFill(attribute.GetValue<AdjustPathFillMode>()); break;
                            case MetaX.stroke: pathContext.SetStroke(attribute.GetValue<bool>()); break;
                            case MetaX.extrusionOk: pathContext.SetExtrusionAllowed(attribute.GetValue<bool>()); break;
                        }
                    }
                }
            }

            // One buffer is reused for every command. Each call refills it from index 0, and each
            // command reads only its leading slots: one for moveTo and lnTo, two for quadBezTo,
            // three for cubicBezTo.
            points = new AdjustPoint[3]; // The maximum number of points is 3.
            foreach (var node in path)
            {
                if (node.Name.Namespace == MetaX.Namespace)
                {
                    switch (node.Name.Value)
                    {
                        case MetaX.moveTo:
                            ReadAdjustPoints(node, points);
                            // moveTo starts a new figure at its single point.
                            pathContext.BeginFigure(points[0]);
                            break;
                        case MetaX.lnTo:
                            ReadAdjustPoints(node, points);
                            pathContext.LineTo(points[0]);
                            break;
                        case MetaX.quadBezTo:
                            ReadAdjustPoints(node, points);
                            pathContext.QuadraticBezierTo(points[0], points[1]);
                            break;
                        case MetaX.cubicBezTo:
                            ReadAdjustPoints(node, points);
                            pathContext.BezierTo(points[0], points[1], points[2]);
                            break;
                        case MetaX.arcTo:
                            // arcTo has no point children. Its radii and angles come from the wR,
                            // hR, stAng and swAng attributes.
                            pathContext.ArcTo(AdjustValue.Parse(node[MetaX.wR]), AdjustValue.Parse(node[MetaX.hR]), AdjustValue.Parse(node[MetaX.stAng]), AdjustValue.Parse(node[MetaX.swAng]));
                            break;
                        case MetaX.close:
                            // Closes the current figure. A later moveTo is needed to start another
                            // one.
                            pathContext.CloseFigure();
                            break;
                    }
                }
            }

            // Ends the builder and returns the finished path with its properties and figures.
            return pathContext.Close();
        }

        /// <summary>
        /// Fills the buffer from index 0 with pt children in document order. A fourth pt child
        /// would make the array store throw IndexOutOfRangeException, because the buffer holds
        /// three points.
        /// </summary>
        private static void ReadAdjustPoints(XNode parent, AdjustPoint[] points)
        {
            int count = 0;
            foreach (var node in parent)
            {
                if (node.Name.Value == MetaX.pt && node.Name.Namespace == MetaX.Namespace)
                    points[count++] = ReadAdjustPoint(node);
            }
        }

        /// <summary>
        /// Both coordinates are parsed with AdjustValue.Parse from the x and y attributes.
        /// </summary>
        private static AdjustPoint ReadAdjustPoint(XNode pt) => new AdjustPoint(AdjustValue.Parse(pt[MetaX.x]), AdjustValue.Parse(pt[MetaX.y]));
    }
}
