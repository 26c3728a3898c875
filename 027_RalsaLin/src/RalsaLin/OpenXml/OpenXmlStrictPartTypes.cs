/*
 * Defines fixed descriptors for Strict OpenXML package parts, each built once as a static readonly
 * PackagePartType by a call to the inherited PackagePartTypes.Define. Each call passes a name,
 * then a content type, an XML namespace, a relationship type, a root element name, a namespace
 * prefix, a default part path that may contain the {MAIN_DIRECTORY} placeholder, and attribute
 * flags. Most namespace and relationship URIs are built by appending to the StrictOpenXmlUrlPrefix
 * constant; ChartStyle and ChartColorStyle are the exceptions and use fixed schema URIs. Entries
 * that only name a namespace or relationship, such as RelationshipsOffice, VmlDrawingOffice and
 * Hyperlink, pass null for the values they lack. The Images property groups the format-specific
 * image descriptors so callers can treat them as one set.
 */
namespace RalsaLin.OpenXml
{
    using System.Collections.Generic;

    using RalsaLin.OpenXml.IO;
    using RalsaLin.OpenXml.IO.Packaging;

    /// <summary>
    /// Provides a description for OpenXML Strict file part types.
    /// </summary>
    internal abstract class OpenXmlStrictPartTypes : PackagePartTypes
    {
        /// <summary>
        /// The Strict Open XML Url Prefix.
        /// </summary>
        internal const string StrictOpenXmlUrlPrefix = "http://purl.oclc.org/ooxml";

        #region Properties

        /// <summary>
        /// Gets the Relationships Office.
        /// </summary>
        public static readonly PackagePartType RelationshipsOffice = PackagePartTypes.Define(
                                                    "RelationshipsOffice",
                                                    null,
                                                    StrictOpenXmlUrlPrefix + "/officeDocument/relationships",
                                                    null,
                                                    null,
                                                    "r",
                                                    null,
                                                    PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets the Chart.
        /// </summary>
        public static readonly PackagePartType Chart = PackagePartTypes.Define(
                                        "Chart",
                                        "application/vnd.openxmlformats-officedocument.drawingml.chart+xml",
                                         StrictOpenXmlUrlPrefix + "/drawingml/chart",
                                         StrictOpenXmlUrlPrefix + "/officeDocument/relationships/chart",
                                         "chartSpace",
                                         "c",
                                         "/{MAIN_DIRECTORY}/charts/chart.xml",
                                         PackagePartTypeAttributes.InternalOnly);

        /// <summary>
        /// Gets the ChartStyle.
        /// </summary>
        public static readonly PackagePartType ChartStyle = PackagePartTypes.Define(
                                        "ChartStyle",
                                        "application/vnd.ms-office.chartstyle+xml",
                                         "http://schemas.microsoft.com/office/drawing/2012/chartStyle",
                                         "http://schemas.microsoft.com/office/2011/relationships/chartStyle",
                                         "chartStyle",
                                         "cs",
                                         "/{MAIN_DIRECTORY}/charts/style.xml",
                                         PackagePartTypeAttributes.InternalOnly);

        /// <summary>
        /// Gets the ChartColorStyle.
        /// </summary>
        public static readonly PackagePartType ChartColorStyle = PackagePartTypes.Define(
                                        "ChartColorStyle",
                                        "application/vnd.ms-office.chartcolorstyle+xml",
                                         "http://schemas.microsoft.com/office/drawing/2012/chartStyle",
                                         "http://schemas.microsoft.com/office/2011/relationships/chartColorStyle",
                                         "colorStyle",
                                         "cs",
                                         "/{MAIN_DIRECTORY}/charts/style.xml",
                                         PackagePartTypeAttributes.InternalOnly);

        /// <summary>
        /// Gets the Theme.
        /// </summary>
        public static readonly PackagePartType Theme = PackagePartTypes.Define(
                                        "Theme",
                                        "application/vnd.openxmlformats-officedocument.theme+xml",
                                        StrictOpenXmlUrlPrefix + "/drawingml/main",
                                        StrictOpenXmlUrlPrefix + "/officeDocument/relationships/theme",
                                        "theme",
                                        "a",
                                        "/{MAIN_DIRECTORY}/theme/theme1.xml",
                                        PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

        /// <summary>
        /// Gets the VmlDrawing.
        /// </summary>
        public static readonly PackagePartType VmlDrawing = PackagePartTypes.Define(
                                      "VmlDrawing",
                                      "application/vnd.openxmlformats-officedocument.vmlDrawing",
                                      "urn:schemas-microsoft-com:vml",
                                      StrictOpenXmlUrlPrefix + "/officeDocument/relationships/vmlDrawing",
                                      "xml",
                                      "v",
                                      "/{MAIN_DIRECTORY}/drawings/vmlDrawing.vml",
                                      PackagePartTypeAttributes.InternalOnly);

        /// <summary>
        /// Gets the VmlDrawingOffice.
        /// </summary>
        public static readonly PackagePartType VmlDrawingOffice = PackagePartTypes.Define(
                                              "VmlDrawingOffice",
                                              null,
                                              "urn:schemas-microsoft-com:office:office",
                                              null,
                                              null,
                                              "o",
                                              null,
                                              PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets the Image.
        /// </summary>
        public static readonly PackagePartType Image = PackagePartTypes.Define(
                                            "Image",
                                            null,
                                            null,
                                            StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                            null,
                                            null,
                                            "/{MAIN_DIRECTORY}/media/image",
                                            PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets ImagePng.
        /// </summary>
        public static readonly PackagePartType ImagePng = PackagePartTypes.Define(
                                                "ImagePng",
                                                "image/png",
                                                 null,
                                                 StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                                 null,
                                                 null,
                                                 "/{MAIN_DIRECTORY}/media/image.png",
                                                 PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets ImageJpeg.
        /// </summary>
        public static readonly PackagePartType ImageJpeg = PackagePartTypes.Define(
                                                "ImageJpeg",
                                                "image/jpeg",
                                                 null,
                                                 StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                                 null,
                                                 null,
                                                 "/{MAIN_DIRECTORY}/media/image.jpg",
                                                 PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets ImageGif.
        /// </summary>
        public static readonly PackagePartType ImageGif = PackagePartTypes.Define(
                                                "ImageGif",
                                                "image/gif",
                                                 null,
                                                 StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                                 null,
                                                 null,
                                                 "/{MAIN_DIRECTORY}/media/image.gif",
                                                 PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets ImageTiff.
        /// </summary>
        public static readonly PackagePartType ImageTiff = PackagePartTypes.Define(
                                                "ImageTiff",
                                                "image/tiff",
                                                 null,
                                                 StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                                 null,
                                                 null,
                                                 "/{MAIN_DIRECTORY}/media/image.tif",
                                                 PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets ImageWmf.
        /// </summary>
        public static readonly PackagePartType ImageWmf = PackagePartTypes.Define(
                                                "ImageWmf",
                                                "image/x-wmf",
                                                 null,
                                                 StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                                 null,
                                                 null,
                                                 "/{MAIN_DIRECTORY}/media/image.wmf",
                                                 PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets ImageEmf.
        /// </summary>
        public static readonly PackagePartType ImageEmf = PackagePartTypes.Define(
                                                "ImageEmf",
                                                "image/x-emf",
                                                 null,
                                                 StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                                 null,
                                                 null,
                                                 "/{MAIN_DIRECTORY}/media/image.emf",
                                                 PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets ImageBmp.
        /// </summary>
        public static readonly PackagePartType ImageBmp = PackagePartTypes.Define(
                                                "ImageBmp",
                                                "image/bmp",
                                                 null,
                                                 StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                                 null,
                                                 null,
                                                 "/{MAIN_DIRECTORY}/media/image.bmp",
                                                 PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets ImageIcon.
        /// </summary>
        public static readonly PackagePartType ImageIcon = PackagePartTypes.Define(
                                                "ImageIcon",
                                                "image/x-icon",
                                                 null,
                                                 StrictOpenXmlUrlPrefix + "/officeDocument/relationships/image",
                                                 null,
                                                 null,
                                                 "/{MAIN_DIRECTORY}/media/image.ico",
                                                 PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets the CustomFileProperties part.
        /// </summary>
        public static readonly PackagePartType CustomFileProperties = PackagePartTypes.Define(
                                                         "CustomFileProperties",
                                                         "application/vnd.openxmlformats-officedocument.custom-properties+xml",
                                                         StrictOpenXmlUrlPrefix + "/officeDocument/customProperties",
                                                         StrictOpenXmlUrlPrefix + "/officeDocument/relationships/customProperties",
                                                         "Properties",
                                                         "",
                                                         "/docProps/custom.xml",
                                                         PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

        /// <summary>
        /// Gets the ExtendedFileProperties part.
        /// </summary>
        public static readonly PackagePartType ExtendedFileProperties = PackagePartTypes.Define(
                                                         "ExtendedFileProperties",
                                                         "application/vnd.openxmlformats-officedocument.extended-properties+xml",
                                                         StrictOpenXmlUrlPrefix + "/officeDocument/extendedProperties",
                                                         StrictOpenXmlUrlPrefix + "/officeDocument/relationships/extendedProperties",
                                                         "Properties",
                                                         "",
                                                         "/docProps/app.xml",
                                                         PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

        /// <summary>
        /// Gets the Hyperlink.
        /// </summary>
        public static readonly PackagePartType Hyperlink = PackagePartTypes.Define(
                                        "Hyperlink",
                                        null,
                                        null,
                                        StrictOpenXmlUrlPrefix + "/officeDocument/relationships/hyperlink",
                                        null,
                                        null,
                                        null,
                                        PackagePartTypeAttributes.None);

        /// <summary>
        /// Gets the images that can be added to a package.
        /// </summary>
        public static IEnumerable<PackagePartType> Images
        {
            // This getter is an iterator, so nothing runs until the sequence is enumerated, and
            // each new enumeration starts again from the first yield. It yields the shared static
            // instances rather than copies, so reference comparison against the fields works. The
            // generic Image descriptor is not part of this sequence, because it has no content
            // type and its default path has no extension.
            get
            {
                // PNG is yielded first; callers that take the first match get the order shown
                // here, PNG through icon.
                yield return ImagePng;
                // JPEG entry; its content type is image/jpeg while its default path ends in .jpg.
                yield return ImageJpeg;
                // GIF entry; like every image here it uses the Strict image relationship type and
                // has no namespace or root element.
                yield return ImageGif;
                // TIFF entry; its default path ends in .tif although the content type is
                // image/tiff.
                yield return ImageTiff;
                // WMF entry, with the content type image/x-wmf.
                yield return ImageWmf;
                // EMF entry, with the content type image/x-emf.
                yield return ImageEmf;
                // BMP entry, with the content type image/bmp.
                yield return ImageBmp;
                // The icon entry is last, so the sequence ends after eight descriptors, all
                // declared with PackagePartTypeAttributes.None.
                yield return ImageIcon;
            }
        }

        #endregion
    }
}
