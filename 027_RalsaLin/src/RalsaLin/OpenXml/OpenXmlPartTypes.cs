/*
 * Pairs each part kind's Transitional definition with its Strict counterpart, so one list can
 * match a part of either kind. Every field is a two-element array with the
 * OpenXmlTransitionalPartTypes entry at index 0 and the OpenXmlStrictPartTypes entry at index 1.
 * Reading any field first runs the static initializers of both classes. ChartDrawing and Person,
 * defined in the Transitional class, get no pair here.
 */
namespace RalsaLin.OpenXml {
	using System.Collections.Generic;

	using RalsaLin.OpenXml.IO.Packaging;

	internal class OpenXmlPartTypes {
		/// <summary>
		/// Because these lists are arrays, their size is fixed at two, and Add, Insert and Remove
		/// throw NotSupportedException.
		/// </summary>
		public static readonly IList<PackagePartType> RelationshipsOffice = new[] { OpenXmlTransitionalPartTypes.RelationshipsOffice, OpenXmlStrictPartTypes.RelationshipsOffice };

		public static readonly IList<PackagePartType> Chart = new[] { OpenXmlTransitionalPartTypes.Chart, OpenXmlStrictPartTypes.Chart };
		public static readonly IList<PackagePartType> ChartStyle = new[] { OpenXmlTransitionalPartTypes.ChartStyle, OpenXmlStrictPartTypes.ChartStyle };
		public static readonly IList<PackagePartType> ChartColorStyle = new[] { OpenXmlTransitionalPartTypes.ChartColorStyle, OpenXmlStrictPartTypes.ChartColorStyle };
		public static readonly IList<PackagePartType> Theme = new[] { OpenXmlTransitionalPartTypes.Theme, OpenXmlStrictPartTypes.Theme };
		public static readonly IList<PackagePartType> VmlDrawing = new[] { OpenXmlTransitionalPartTypes.VmlDrawing, OpenXmlStrictPartTypes.VmlDrawing };
		public static readonly IList<PackagePartType> VmlDrawingOffice = new[] { OpenXmlTransitionalPartTypes.VmlDrawingOffice, OpenXmlStrictPartTypes.VmlDrawingOffice };

		/// <summary>
		/// Image is the generic image entry with no content type; each pair below it covers one
		/// concrete image format.
		/// </summary>
		public static readonly IList<PackagePartType> Image = new[] { OpenXmlTransitionalPartTypes.Image, OpenXmlStrictPartTypes.Image };
		public static readonly IList<PackagePartType> ImagePng = new[] { OpenXmlTransitionalPartTypes.ImagePng, OpenXmlStrictPartTypes.ImagePng };
		public static readonly IList<PackagePartType> ImageJpeg = new[] { OpenXmlTransitionalPartTypes.ImageJpeg, OpenXmlStrictPartTypes.ImageJpeg };
		public static readonly IList<PackagePartType> ImageGif = new[] { OpenXmlTransitionalPartTypes.ImageGif, OpenXmlStrictPartTypes.ImageGif };
		public static readonly IList<PackagePartType> ImageTiff = new[] { OpenXmlTransitionalPartTypes.ImageTiff, OpenXmlStrictPartTypes.ImageTiff };
		public static readonly IList<PackagePartType> ImageWmf = new[] { OpenXmlTransitionalPartTypes.ImageWmf, OpenXmlStrictPartTypes.ImageWmf };
		public static readonly IList<PackagePartType> ImageEmf = new[] { OpenXmlTransitionalPartTypes.ImageEmf, OpenXmlStrictPartTypes.ImageEmf };
		public static readonly IList<PackagePartType> ImageBmp = new[] { OpenXmlTransitionalPartTypes.ImageBmp, OpenXmlStrictPartTypes.ImageBmp };
		public static readonly IList<PackagePartType> ImageIcon = new[] { OpenXmlTransitionalPartTypes.ImageIcon, OpenXmlStrictPartTypes.ImageIcon };

		public static readonly IList<PackagePartType> CustomFileProperties = new[] { OpenXmlTransitionalPartTypes.CustomFileProperties, OpenXmlStrictPartTypes.CustomFileProperties };
		public static readonly IList<PackagePartType> ExtendedFileProperties = new[] { OpenXmlTransitionalPartTypes.ExtendedFileProperties, OpenXmlStrictPartTypes.ExtendedFileProperties };

		/// <summary>
		/// In the Transitional definition, Hyperlink carries only a relationship-type URI, with no
		/// content type, path or element name.
		/// </summary>
		public static readonly IList<PackagePartType> Hyperlink = new[] { OpenXmlTransitionalPartTypes.Hyperlink, OpenXmlStrictPartTypes.Hyperlink };
	}
}
