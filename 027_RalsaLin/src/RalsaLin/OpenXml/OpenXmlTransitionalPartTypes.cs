/*
 * Defines the Transitional set of package part kinds as static fields. Each field is built once by
 * the inherited Define helper from a name, a MIME content type, an XML namespace, a
 * relationship-type URI, an element name, a short alias, a default part path and attribute flags.
 * Most paths start with a {MAIN_DIRECTORY} token instead of a fixed folder. Some entries fill in
 * only a namespace and alias, or only a relationship type, and leave the rest null.
 * OpenXmlPartTypes pairs most of these fields with Strict counterparts, and Images lists the
 * concrete image formats.
 */
namespace RalsaLin.OpenXml {
	using System.Collections.Generic;

	using RalsaLin.OpenXml.IO.Packaging;

	internal abstract class OpenXmlTransitionalPartTypes : PackagePartTypes {
		/// <summary>
		/// RelationshipsOffice supplies only the relationships namespace and the alias r. Every
		/// other value is null and the flags are None.
		/// </summary>
		public static readonly PackagePartType RelationshipsOffice = Define("RelationshipsOffice", id:null, ns:"http://schemas.openxmlformats.org/officeDocument/2006/relationships", rt:null, element:null, alias:"r", path:null, attributes:PackagePartTypeAttributes.None);

		/// <summary>
		/// Positional arguments keep the order of the named ones. For Chart, the content type ends
		/// in chart+xml, the namespace is drawingml/2006/chart, the element is chartSpace, the
		/// alias is c, and the path is /{MAIN_DIRECTORY}/charts/chart.xml.
		/// </summary>
		public static readonly PackagePartType Chart = Define("Chart", "application/vnd.openxmlformats-officedocument.drawingml.chart+xml", "http://schemas.openxmlformats.org/drawingml/2006/chart", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/chart", "chartSpace", "c", "/{MAIN_DIRECTORY}/charts/chart.xml", PackagePartTypeAttributes.InternalOnly);
		/// <summary>
		/// ChartStyle and ChartColorStyle share one namespace and the alias cs. They differ in
		/// content type, relationship type and element name.
		/// </summary>
		public static readonly PackagePartType ChartStyle = Define("ChartStyle", "application/vnd.ms-office.chartstyle+xml", "http://schemas.microsoft.com/office/drawing/2012/chartStyle", "http://schemas.microsoft.com/office/2011/relationships/chartStyle", "chartStyle", "cs", "/{MAIN_DIRECTORY}/charts/style.xml", PackagePartTypeAttributes.InternalOnly);
		public static readonly PackagePartType ChartColorStyle = Define("ChartColorStyle", "application/vnd.ms-office.chartcolorstyle+xml", "http://schemas.microsoft.com/office/drawing/2012/chartStyle", "http://schemas.microsoft.com/office/2011/relationships/chartColorStyle", "colorStyle", "cs", "/{MAIN_DIRECTORY}/charts/style.xml", PackagePartTypeAttributes.InternalOnly);
		/// <summary>
		/// ChartDrawing reuses Chart's namespace and alias c, but it has the element userShapes and
		/// a path under drawings.
		/// </summary>
		public static readonly PackagePartType ChartDrawing = Define("ChartDrawing", "application/vnd.openxmlformats-officedocument.drawingml.chartshapes+xml", "http://schemas.openxmlformats.org/drawingml/2006/chart", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/chartUserShapes", "userShapes", "c", "/{MAIN_DIRECTORY}/drawings/drawing.xml", PackagePartTypeAttributes.InternalOnly);
		/// <summary>
		/// Only Theme and the two property parts OR InternalOnly together with Unique in their
		/// flags.
		/// </summary>
		public static readonly PackagePartType Theme = Define("Theme", "application/vnd.openxmlformats-officedocument.theme+xml", "http://schemas.openxmlformats.org/drawingml/2006/main", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/theme", "theme", "a", "/{MAIN_DIRECTORY}/theme/theme1.xml", PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);
		/// <summary>
		/// The path ends in .vml rather than .xml, and the element name given is the literal xml.
		/// </summary>
		public static readonly PackagePartType VmlDrawing = Define("VmlDrawing", "application/vnd.openxmlformats-officedocument.vmlDrawing", "urn:schemas-microsoft-com:vml", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/vmlDrawing", "xml", "v", "/{MAIN_DIRECTORY}/drawings/vmlDrawing.vml", PackagePartTypeAttributes.InternalOnly);
		/// <summary>
		/// Like RelationshipsOffice, this entry sets only a namespace and the alias o. Its content
		/// type, relationship type, element and path stay null.
		/// </summary>
		public static readonly PackagePartType VmlDrawingOffice = Define("VmlDrawingOffice", id:null, ns:"urn:schemas-microsoft-com:office:office", rt:null, element:null, alias:"o", path:null, attributes: PackagePartTypeAttributes.None);

		/// <summary>
		/// Image has the image relationship type and an extensionless path, but no content type,
		/// and Images leaves it out.
		/// </summary>
		public static readonly PackagePartType Image = Define("Image", id: null, ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image", attributes: PackagePartTypeAttributes.None);
		/// <summary>
		/// Each format entry shares that relationship type and differs in name, content type and
		/// file extension; for example, image/tiff maps to image.tif.
		/// </summary>
		public static readonly PackagePartType ImagePng = Define("ImagePng", "image/png", ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image.png", attributes: PackagePartTypeAttributes.None);
		public static readonly PackagePartType ImageJpeg = Define("ImageJpeg", "image/jpeg", ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image.jpg", attributes: PackagePartTypeAttributes.None);
		public static readonly PackagePartType ImageGif = Define("ImageGif", "image/gif", ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image.gif", attributes: PackagePartTypeAttributes.None);
		public static readonly PackagePartType ImageTiff = Define("ImageTiff", "image/tiff", ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image.tif", attributes: PackagePartTypeAttributes.None);
		public static readonly PackagePartType ImageWmf = Define("ImageWmf", "image/x-wmf", ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image.wmf", attributes: PackagePartTypeAttributes.None);
		public static readonly PackagePartType ImageEmf = Define("ImageEmf", "image/x-emf", ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image.emf", attributes: PackagePartTypeAttributes.None);
		public static readonly PackagePartType ImageBmp = Define("ImageBmp", "image/bmp", ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image.bmp", attributes: PackagePartTypeAttributes.None);
		public static readonly PackagePartType ImageIcon = Define("ImageIcon", "image/x-icon", ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", element: null, alias: null, path: "/{MAIN_DIRECTORY}/media/image.ico", attributes: PackagePartTypeAttributes.None);

		/// <summary>
		/// Both property parts use literal /docProps paths, the element Properties and an empty
		/// alias rather than null.
		/// </summary>
		public static readonly PackagePartType CustomFileProperties = Define("CustomFileProperties", "application/vnd.openxmlformats-officedocument.custom-properties+xml", "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties", element: "Properties", alias: "", path: "/docProps/custom.xml", attributes: PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);
		public static readonly PackagePartType ExtendedFileProperties = Define("ExtendedFileProperties", "application/vnd.openxmlformats-officedocument.extended-properties+xml", "http://schemas.openxmlformats.org/officeDocument/2006/extended-properties", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties", "Properties", "", "/docProps/app.xml", PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

		public static readonly PackagePartType Hyperlink = Define("Hyperlink", id: null, ns: null, rt: "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink", element: null, alias: null, path: null, attributes: PackagePartTypeAttributes.None);
		/// <summary>
		/// Person uses a literal /xl/persons path instead of the {MAIN_DIRECTORY} token, a null
		/// alias and the flags None.
		/// </summary>
		public static readonly PackagePartType Person = Define("Person", "application/vnd.ms-excel.person+xml", "http://schemas.microsoft.com/office/spreadsheetml/2018/threadedcomments", "http://schemas.microsoft.com/office/2017/10/relationships/person", element: "personList", alias: null, path: "/xl/persons/person.xml", attributes: PackagePartTypeAttributes.None);

		/// <summary>
		/// This is an iterator. Each enumeration yields the eight concrete formats in this order,
		/// from PNG to icon, and never the generic Image entry.
		/// </summary>
		public static IEnumerable<PackagePartType> Images {
			get {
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
	}
}
