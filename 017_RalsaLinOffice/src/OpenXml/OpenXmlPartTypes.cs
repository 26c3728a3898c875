/*
 * Pairs each part type's transitional definition with its strict definition, so one list can match
 * a part written in either schema flavour. Each list is built when this class is first used, from
 * the static fields of the two schema classes. Reading a field of OpenXmlTransitionalPartTypes
 * first runs its static constructor, so the transitional entries are already defined when copied
 * here. Only some transitional types get a pair: ChartDrawing and Person have none.
 */
using System.Collections.Generic;
using RalsaLin.Office.OpenXml.IO.Packaging;

namespace RalsaLin.Office.OpenXml
{
    internal class OpenXmlPartTypes
    {
        /// <summary>
        /// Each list holds exactly two entries: the transitional one at index 0 and the strict one
        /// at index 1. Every list below keeps that order. The IList wraps an array, so it is fixed
        /// size: Add or Remove throws NotSupportedException, though an entry can still be replaced
        /// by index.
        /// </summary>
        public static readonly IList<PackagePartType> RelationshipsOffice = new PackagePartType[] { OpenXmlTransitionalPartTypes.RelationshipsOffice, OpenXmlStrictPartTypes.RelationshipsOffice };

        public static readonly IList<PackagePartType> Chart = new PackagePartType[] { OpenXmlTransitionalPartTypes.Chart, OpenXmlStrictPartTypes.Chart };

        public static readonly IList<PackagePartType> ChartStyle = new PackagePartType[] { OpenXmlTransitionalPartTypes.ChartStyle, OpenXmlStrictPartTypes.ChartStyle };

        public static readonly IList<PackagePartType> ChartColorStyle = new PackagePartType[] { OpenXmlTransitionalPartTypes.ChartColorStyle, OpenXmlStrictPartTypes.ChartColorStyle };

        public static readonly IList<PackagePartType> Theme = new PackagePartType[] { OpenXmlTransitionalPartTypes.Theme, OpenXmlStrictPartTypes.Theme };

        public static readonly IList<PackagePartType> VmlDrawing = new PackagePartType[] { OpenXmlTransitionalPartTypes.VmlDrawing, OpenXmlStrictPartTypes.VmlDrawing };

        public static readonly IList<PackagePartType> VmlDrawingOffice = new PackagePartType[] { OpenXmlTransitionalPartTypes.VmlDrawingOffice, OpenXmlStrictPartTypes.VmlDrawingOffice };

        /// <summary>
        /// This pairs the generic image entries. On the transitional side that entry has no content
        /// type and a path without an extension, unlike the per-format pairs that follow.
        /// </summary>
        public static readonly IList<PackagePartType> Image = new PackagePartType[] { OpenXmlTransitionalPartTypes.Image, OpenXmlStrictPartTypes.Image };

        public static readonly IList<PackagePartType> ImagePng = new PackagePartType[] { OpenXmlTransitionalPartTypes.ImagePng, OpenXmlStrictPartTypes.ImagePng };

        public static readonly IList<PackagePartType> ImageJpeg = new PackagePartType[] { OpenXmlTransitionalPartTypes.ImageJpeg, OpenXmlStrictPartTypes.ImageJpeg };

        public static readonly IList<PackagePartType> ImageGif = new PackagePartType[] { OpenXmlTransitionalPartTypes.ImageGif, OpenXmlStrictPartTypes.ImageGif };

        public static readonly IList<PackagePartType> ImageTiff = new PackagePartType[] { OpenXmlTransitionalPartTypes.ImageTiff, OpenXmlStrictPartTypes.ImageTiff };

        public static readonly IList<PackagePartType> ImageWmf = new PackagePartType[] { OpenXmlTransitionalPartTypes.ImageWmf, OpenXmlStrictPartTypes.ImageWmf };

        public static readonly IList<PackagePartType> ImageEmf = new PackagePartType[] { OpenXmlTransitionalPartTypes.ImageEmf, OpenXmlStrictPartTypes.ImageEmf };

        public static readonly IList<PackagePartType> ImageBmp = new PackagePartType[] { OpenXmlTransitionalPartTypes.ImageBmp, OpenXmlStrictPartTypes.ImageBmp };

        public static readonly IList<PackagePartType> ImageIcon = new PackagePartType[] { OpenXmlTransitionalPartTypes.ImageIcon, OpenXmlStrictPartTypes.ImageIcon };

        public static readonly IList<PackagePartType> CustomFileProperties = new PackagePartType[] { OpenXmlTransitionalPartTypes.CustomFileProperties, OpenXmlStrictPartTypes.CustomFileProperties };

        public static readonly IList<PackagePartType> ExtendedFileProperties = new PackagePartType[] { OpenXmlTransitionalPartTypes.ExtendedFileProperties, OpenXmlStrictPartTypes.ExtendedFileProperties };

        /// <summary>
        /// On the transitional side, Hyperlink defines only a relationship type; its content type,
        /// namespace, root element, prefix and path are all null.
        /// </summary>
        public static readonly IList<PackagePartType> Hyperlink = new PackagePartType[] { OpenXmlTransitionalPartTypes.Hyperlink, OpenXmlStrictPartTypes.Hyperlink };
    }
}
