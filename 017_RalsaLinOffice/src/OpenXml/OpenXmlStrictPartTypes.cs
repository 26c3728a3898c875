/*
 * Declares a fixed catalogue of part types for the strict variant of the package format. Each
 * static readonly field is built once, during type initialization, by the inherited Define
 * factory. Its arguments are a name, strings such as a MIME content type, namespace and
 * relationship URIs, a short prefix and a path template, and a set of PackagePartTypeAttributes
 * flags. Most namespace and relationship URIs are built by appending a path to
 * StrictOpenXmlUrlPrefix. Images groups the typed image entries for enumeration.
 */
using System.Collections.Generic;
using RalsaLin.Office.OpenXml.IO.Packaging;

namespace RalsaLin.Office.OpenXml
{
    internal abstract class OpenXmlStrictPartTypes : PackagePartTypes
    {
        /// <summary>
        /// Base URI shared by most namespace and relationship types below; each is formed by
        /// appending a path to it.
        /// </summary>
        internal const string StrictOpenXmlUrlPrefix = @"http://purl.oclc.org/ooxml";

        #region Relationships
        /// <summary>
        /// Carries only a namespace URI and the prefix r; its content type, relationship type and
        /// path template are null.
        /// </summary>
        public static readonly PackagePartType RelationshipsOffice = Define("RelationshipsOffice", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships", null, null, "r", null, PackagePartTypeAttributes.None);
        #endregion
        
        #region MSOffice
        /// <summary>
        /// Chart-level parts pass InternalOnly alone, while Theme ORs in Unique as well.
        /// </summary>
        public static readonly PackagePartType Chart = Define("Chart", "application/vnd.openxmlformats-officedocument.drawingml.chart+xml", StrictOpenXmlUrlPrefix + @"/drawingml/chart", StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/chart", "chartSpace", "c", "/{MAIN_DIRECTORY}/charts/chart.xml", PackagePartTypeAttributes.InternalOnly);
        /// <summary>
        /// ChartStyle and ChartColorStyle use fixed URIs not built from the strict prefix. They
        /// share the namespace, the prefix cs and the same path template, and differ in content
        /// type, relationship type and root name (chartStyle versus colorStyle).
        /// </summary>
        public static readonly PackagePartType ChartStyle = Define("ChartStyle", "application/vnd.ms-office.chartstyle+xml", @"http://schemas.microsoft.com/office/drawing/2012/chartStyle", @"http://schemas.microsoft.com/office/2011/relationships/chartStyle", "chartStyle", "cs", "/{MAIN_DIRECTORY}/charts/style.xml", PackagePartTypeAttributes.InternalOnly);
        public static readonly PackagePartType ChartColorStyle = Define("ChartColorStyle", "application/vnd.ms-office.chartcolorstyle+xml", @"http://schemas.microsoft.com/office/drawing/2012/chartStyle", @"http://schemas.microsoft.com/office/2011/relationships/chartColorStyle", "colorStyle", "cs", "/{MAIN_DIRECTORY}/charts/style.xml", PackagePartTypeAttributes.InternalOnly);
        public static readonly PackagePartType Theme = Define("Theme", "application/vnd.openxmlformats-officedocument.theme+xml", StrictOpenXmlUrlPrefix + @"/drawingml/main", StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/theme", "theme", "a", "/{MAIN_DIRECTORY}/theme/theme1.xml", PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

        public static readonly PackagePartType VmlDrawing = Define("VmlDrawing", "application/vnd.openxmlformats-officedocument.vmlDrawing", "urn:schemas-microsoft-com:vml", StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/vmlDrawing", "xml", "v", "/{MAIN_DIRECTORY}/drawings/vmlDrawing.vml", PackagePartTypeAttributes.InternalOnly);
        /// <summary>
        /// Like RelationshipsOffice, this entry only supplies a namespace and the prefix o.
        /// </summary>
        public static readonly PackagePartType VmlDrawingOffice = Define("VmlDrawingOffice", null, "urn:schemas-microsoft-com:office:office", null, null, "o", null, PackagePartTypeAttributes.None);


        /// <summary>
        /// Image has no content type, only the shared image relationship and a path template
        /// without an extension. The typed entries below reuse that relationship and each add a
        /// content type and an extension.
        /// </summary>
        public static readonly PackagePartType Image = Define("Image", null, null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image", PackagePartTypeAttributes.None);
        public static readonly PackagePartType ImagePng = Define("ImagePng", "image/png", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.png", PackagePartTypeAttributes.None);
        public static readonly PackagePartType ImageJpeg = Define("ImageJpeg", "image/jpeg", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.jpg", PackagePartTypeAttributes.None);
        public static readonly PackagePartType ImageGif = Define("ImageGif", "image/gif", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.gif", PackagePartTypeAttributes.None);
        public static readonly PackagePartType ImageTiff = Define("ImageTiff", "image/tiff", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.tif", PackagePartTypeAttributes.None);
        public static readonly PackagePartType ImageWmf = Define("ImageWmf", "image/x-wmf", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.wmf", PackagePartTypeAttributes.None);
        public static readonly PackagePartType ImageEmf = Define("ImageEmf", "image/x-emf", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.emf", PackagePartTypeAttributes.None);
        public static readonly PackagePartType ImageBmp = Define("ImageBmp", "image/bmp", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.bmp", PackagePartTypeAttributes.None);
        public static readonly PackagePartType ImageIcon = Define("ImageIcon", "image/x-icon", null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.ico", PackagePartTypeAttributes.None);

        /// <summary>
        /// Yields the eight typed image entries in a fixed order, but not Image itself. Each
        /// enumeration restarts the iterator and reads the already initialized static fields.
        /// </summary>
        public static IEnumerable<PackagePartType> Images
        {
            get
            {
                yield return ImagePng;
                yield return ImageJpeg;
                yield return ImageGif;
                yield return ImageTiff;
                yield return ImageWmf;
                yield return ImageEmf;
                yield return ImageBmp;
                yield return ImageIcon;
            }
        }

        /// <summary>
        /// Spells the relationship URI out in full rather than appending to StrictOpenXmlUrlPrefix,
        /// and passes an empty prefix where entries without one elsewhere pass null.
        /// </summary>
        public static readonly PackagePartType CustomFileProperties = Define("CustomFileProperties", @"application/vnd.openxmlformats-officedocument.custom-properties+xml", StrictOpenXmlUrlPrefix + @"/officeDocument/customProperties", "http://purl.oclc.org/ooxml/officeDocument/relationships/customProperties", "Properties", "", "/docProps/custom.xml", PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);
        #endregion

        #region from strict

        /// <summary>
        /// Same shape as CustomFileProperties: literal relationship URI, root name Properties,
        /// empty prefix, a fixed docProps path and the InternalOnly plus Unique flags.
        /// </summary>
        public static readonly PackagePartType ExtendedFileProperties = Define("ExtendedFileProperties", @"application/vnd.openxmlformats-officedocument.extended-properties+xml", StrictOpenXmlUrlPrefix + @"/officeDocument/extendedProperties", "http://purl.oclc.org/ooxml/officeDocument/relationships/extendedProperties", "Properties", "", "/docProps/app.xml", PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);


        /// <summary>
        /// Only a relationship type is given; every other string argument is null.
        /// </summary>
        public static readonly PackagePartType Hyperlink = Define("Hyperlink", null, null, StrictOpenXmlUrlPrefix + @"/officeDocument/relationships/hyperlink", null, null, null, PackagePartTypeAttributes.None);
        #endregion from strict 

    }

}
