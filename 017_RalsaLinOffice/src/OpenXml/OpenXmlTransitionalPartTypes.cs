/*
 * Declares the transitional-schema part types as static readonly fields. The static constructor
 * fills every field once through the inherited Define helper. Each call passes a name matching the
 * field, then a content type, an XML namespace, a relationship type, a root element name, a
 * namespace prefix, a path template and attribute flags. Calls that stop early leave the trailing
 * arguments to Define's other forms. Most paths contain the {MAIN_DIRECTORY} placeholder, while
 * the property parts and Person use fixed paths.
 */
using System.Collections.Generic;
using RalsaLin.Office.OpenXml.IO.Packaging;

namespace RalsaLin.Office.OpenXml
{
    internal abstract class OpenXmlTransitionalPartTypes : PackagePartTypes
    {
        public static readonly PackagePartType RelationshipsOffice;

        public static readonly PackagePartType Chart;

        public static readonly PackagePartType ChartStyle;

        public static readonly PackagePartType ChartColorStyle;

        public static readonly PackagePartType ChartDrawing;

        public static readonly PackagePartType Theme;

        public static readonly PackagePartType VmlDrawing;

        public static readonly PackagePartType VmlDrawingOffice;

        public static readonly PackagePartType Image;

        public static readonly PackagePartType ImagePng;

        public static readonly PackagePartType ImageJpeg;

        public static readonly PackagePartType ImageGif;

        public static readonly PackagePartType ImageTiff;

        public static readonly PackagePartType ImageWmf;

        public static readonly PackagePartType ImageEmf;

        public static readonly PackagePartType ImageBmp;

        public static readonly PackagePartType ImageIcon;

        public static readonly PackagePartType CustomFileProperties;

        public static readonly PackagePartType ExtendedFileProperties;

        public static readonly PackagePartType Hyperlink;

        public static readonly PackagePartType Person;

        /// <summary>
        /// The eight per-format image types are yielded lazily, in this order, each time the
        /// sequence is enumerated. The generic Image entry, which has no content type, is not
        /// included.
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
        /// The runtime runs this once, before any static field of the class is first read. Readonly
        /// fields can only be assigned here, so every value seen elsewhere comes from these calls.
        /// </summary>
        static OpenXmlTransitionalPartTypes()
        {
            // RelationshipsOffice and VmlDrawingOffice, below, carry only a namespace and a prefix
            // ("r" and "o"). Their content type, relationship type, root element and path are
            // null.
            RelationshipsOffice = Define("RelationshipsOffice", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships", null, null, "r");
            Chart = Define("Chart", "application/vnd.openxmlformats-officedocument.drawingml.chart+xml", "http://schemas.openxmlformats.org/drawingml/2006/chart", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/chart", "chartSpace", "c", "/{MAIN_DIRECTORY}/charts/chart.xml", PackagePartTypeAttributes.InternalOnly);
            // ChartStyle and ChartColorStyle share a namespace, the "cs" prefix and a path
            // template. They differ only in content type, relationship type and root element
            // ("chartStyle" versus "colorStyle").
            ChartStyle = Define("ChartStyle", "application/vnd.ms-office.chartstyle+xml", "http://schemas.microsoft.com/office/drawing/2012/chartStyle", "http://schemas.microsoft.com/office/2011/relationships/chartStyle", "chartStyle", "cs", "/{MAIN_DIRECTORY}/charts/style.xml", PackagePartTypeAttributes.InternalOnly);
            ChartColorStyle = Define("ChartColorStyle", "application/vnd.ms-office.chartcolorstyle+xml", "http://schemas.microsoft.com/office/drawing/2012/chartStyle", "http://schemas.microsoft.com/office/2011/relationships/chartColorStyle", "colorStyle", "cs", "/{MAIN_DIRECTORY}/charts/style.xml", PackagePartTypeAttributes.InternalOnly);
            ChartDrawing = Define("ChartDrawing", "application/vnd.openxmlformats-officedocument.drawingml.chartshapes+xml", "http://schemas.openxmlformats.org/drawingml/2006/chart", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/chartUserShapes", "userShapes", "c", "/{MAIN_DIRECTORY}/drawings/drawing.xml", PackagePartTypeAttributes.InternalOnly);
            // Theme is flagged Unique as well as InternalOnly, as are the two file-property parts
            // further down; the other flagged chart and drawing types are only InternalOnly.
            Theme = Define("Theme", "application/vnd.openxmlformats-officedocument.theme+xml", "http://schemas.openxmlformats.org/drawingml/2006/main", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/theme", "theme", "a", "/{MAIN_DIRECTORY}/theme/theme1.xml", PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);
            VmlDrawing = Define("VmlDrawing", "application/vnd.openxmlformats-officedocument.vmlDrawing", "urn:schemas-microsoft-com:vml", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/vmlDrawing", "xml", "v", "/{MAIN_DIRECTORY}/drawings/vmlDrawing.vml", PackagePartTypeAttributes.InternalOnly);
            VmlDrawingOffice = Define("VmlDrawingOffice", null, "urn:schemas-microsoft-com:office:office", null, null, "o");
            // All nine image entries share the image relationship type and leave namespace, root
            // element and prefix null. The per-format ones differ only in content type and in the
            // extension on the media path.
            Image = Define("Image", null, null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image");
            ImagePng = Define("ImagePng", "image/png", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.png");
            ImageJpeg = Define("ImageJpeg", "image/jpeg", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.jpg");
            ImageGif = Define("ImageGif", "image/gif", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.gif");
            ImageTiff = Define("ImageTiff", "image/tiff", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.tif");
            ImageWmf = Define("ImageWmf", "image/x-wmf", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.wmf");
            ImageEmf = Define("ImageEmf", "image/x-emf", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.emf");
            ImageBmp = Define("ImageBmp", "image/bmp", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.bmp");
            ImageIcon = Define("ImageIcon", "image/x-icon", null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", null, null, "/{MAIN_DIRECTORY}/media/image.ico");
            // Both file-property parts use the root element "Properties" and an empty-string
            // prefix rather than null. They also use fixed /docProps paths instead of the
            // {MAIN_DIRECTORY} template.
            CustomFileProperties = Define("CustomFileProperties", "application/vnd.openxmlformats-officedocument.custom-properties+xml", "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties", "Properties", "", "/docProps/custom.xml", PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);
            ExtendedFileProperties = Define("ExtendedFileProperties", "application/vnd.openxmlformats-officedocument.extended-properties+xml", "http://schemas.openxmlformats.org/officeDocument/2006/extended-properties", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties", "Properties", "", "/docProps/app.xml", PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);
            Hyperlink = Define("Hyperlink", null, null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink", null, null, null);
            // Person passes a fixed /xl/ path and a null prefix, and it passes no attribute flags.
            Person = Define("Person", "application/vnd.ms-excel.person+xml", "http://schemas.microsoft.com/office/spreadsheetml/2018/threadedcomments", "http://schemas.microsoft.com/office/2017/10/relationships/person", "personList", null, "/xl/persons/person.xml");
        }
    }
}
