/*
 * Declares the built-in part types for Office Open XML packages as static PackagePartType
 * instances, each created once by the inherited Define factory. Each call passes a content type, a
 * schema or resource string, media types, display and description strings, and attribute flags.
 * Consumers read these fields directly, and the Images property groups the nine image types into
 * one sequence.
 */
using System.Collections.Generic;
using External.IO.Packaging;

namespace External.OpenXml
{
    // OpenXml defined part types for Microsoft Office system

    internal abstract class OpenXmlPartTypes : PackagePartTypes
    {
        /// <summary>
        /// Only the content type, the two media-type arguments and the None flag are given here.
        /// Every schema, display and description argument is null.
        /// </summary>
        public static readonly PackagePartType RelationshipsOffice = Define(
            ContentTypes.RelationshipsOpenXml,
            null,
            MediaTypeNames.Application.Xml,
            null,
            null,
            MediaTypeNames.Application.Xml,
            null,
            PackagePartTypeAttributes.None);

        /// <summary>
        /// Chart, ChartStyle and ChartColorStyle all use the DrawingML chart schema and the
        /// InternalOnly flag. They differ only in content type and in the resource strings passed
        /// for name and description.
        /// </summary>
        public static readonly PackagePartType Chart = Define(
            ContentTypes.Chart,
            Schemas.DrawingMLChart,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_Chart,
            Strings.OpenXmlPartTypes_Chart,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_ChartDescription,
            PackagePartTypeAttributes.InternalOnly);

        public static readonly PackagePartType ChartStyle = Define(
            ContentTypes.ChartStyle,
            Schemas.DrawingMLChart,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_ChartStyle,
            Strings.OpenXmlPartTypes_ChartStyle,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_ChartStyleDescription,
            PackagePartTypeAttributes.InternalOnly);

        public static readonly PackagePartType ChartColorStyle = Define(
            ContentTypes.ChartColorStyle,
            Schemas.DrawingMLChart,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_ChartColorStyle,
            Strings.OpenXmlPartTypes_ChartColorStyle,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_ChartStyleDescription,
            PackagePartTypeAttributes.InternalOnly);

        /// <summary>
        /// Theme combines InternalOnly with Unique through a bitwise OR of the flags.
        /// CustomFileProperties and ExtendedFileProperties below use the same combination.
        /// </summary>
        public static readonly PackagePartType Theme = Define(
            ContentTypes.Theme,
            Schemas.DrawingMLMain,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_Theme,
            Strings.OpenXmlPartTypes_Theme,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_ThemeDescription,
            PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

        /// <summary>
        /// Uses the VML media type in both media-type positions instead of plain XML, unlike the
        /// chart and theme entries above.
        /// </summary>
        public static readonly PackagePartType VmlDrawing = Define(
            ContentTypes.VmlDrawing,
            Schemas.MicrosoftDrawing,
            MediaTypeNames.Application.Vml,
            Strings.OpenXmlPartTypes_VmlDrawing,
            Strings.OpenXmlPartTypes_VmlDrawing,
            MediaTypeNames.Application.Vml,
            Strings.OpenXmlPartTypes_VmlDrawingDescription,
            PackagePartTypeAttributes.InternalOnly);

        /// <summary>
        /// Shares ContentTypes.VmlDrawing with VmlDrawing above. It leaves the schema and every
        /// text argument null and uses the None flag, matching the bare shape of
        /// RelationshipsOffice.
        /// </summary>
        public static readonly PackagePartType VmlDrawingOffice = Define(
            ContentTypes.VmlDrawing,
            null,
            MediaTypeNames.Application.Vml,
            null,
            null,
            MediaTypeNames.Application.Vml,
            null,
            PackagePartTypeAttributes.None);

        // the prefabricated image part types

        public static readonly PackagePartType Image = Define(
            ContentTypes.Image,
            null,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImageDescription,
            PackagePartTypeAttributes.None);

        /// <summary>
        /// Each specific image type passes its own resource string in the second position, where
        /// the XML types pass a schema, while the generic Image entry above passes null there. All
        /// image types share the OpenXmlPartTypes_Image resource in the fourth position and leave
        /// both media-type arguments null.
        /// </summary>
        public static readonly PackagePartType ImagePng = Define(
            ContentTypes.ImagePng,
            Strings.OpenXmlPartTypes_ImagePng,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImagePngDescription,
            PackagePartTypeAttributes.None);

        public static readonly PackagePartType ImageJpeg = Define(
            ContentTypes.ImageJpeg,
            Strings.OpenXmlPartTypes_ImageJpeg,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImageJpegDescription,
            PackagePartTypeAttributes.None);

        public static readonly PackagePartType ImageGif = Define(
            ContentTypes.ImageGif,
            Strings.OpenXmlPartTypes_ImageGif,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImageGifDescription,
            PackagePartTypeAttributes.None);

        public static readonly PackagePartType ImageTiff = Define(
            ContentTypes.ImageTiff,
            Strings.OpenXmlPartTypes_ImageTiff,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImageTiffDescription,
            PackagePartTypeAttributes.None);

        public static readonly PackagePartType ImageWmf = Define(
            ContentTypes.ImageWmf,
            Strings.OpenXmlPartTypes_ImageWmf,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImageWmfDescription,
            PackagePartTypeAttributes.None);

        public static readonly PackagePartType ImageEmf = Define(
            ContentTypes.ImageEmf,
            Strings.OpenXmlPartTypes_ImageEmf,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImageEmfDescription,
            PackagePartTypeAttributes.None);

        public static readonly PackagePartType ImageBmp = Define(
            ContentTypes.ImageBmp,
            Strings.OpenXmlPartTypes_ImageBmp,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImageBmpDescription,
            PackagePartTypeAttributes.None);

        public static readonly PackagePartType ImageIcon = Define(
            ContentTypes.ImageIcon,
            Strings.OpenXmlPartTypes_ImageIcon,
            null,
            Strings.OpenXmlPartTypes_Image,
            null,
            null,
            Strings.OpenXmlPartTypes_ImageIconDescription,
            PackagePartTypeAttributes.None);

        /// <summary>
        /// Unlike the chart, theme and VML entries, the sixth argument is null here while the third
        /// is still the XML media type. The same holds for ExtendedFileProperties below.
        /// </summary>
        public static readonly PackagePartType CustomFileProperties = Define(
            ContentTypes.CustomFilePropertiesOpenXml,
            Schemas.OpenXmlPackageMetadataCustomization,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_CustomFileProperties,
            Strings.OpenXmlPartTypes_CustomFileProperties,
            null,
            Strings.OpenXmlPartTypes_CustomFilePropertiesDescription,
            PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

        public static readonly PackagePartType ExtendedFileProperties = Define(
            ContentTypes.ExtendedFilePropertiesOpenXml,
            Schemas.OpenXmlPackageMetadataProperties,
            MediaTypeNames.Application.Xml,
            Strings.OpenXmlPartTypes_ExtendedFileProperties,
            Strings.OpenXmlPartTypes_CustomFileProperties,
            null,
            Strings.OpenXmlPartTypes_ExtendedFilePropertiesDescription,
            PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

        /// <summary>
        /// Only the content type and one display resource are given. The description is null,
        /// unlike every image type.
        /// </summary>
        public static readonly PackagePartType Hyperlink = Define(
            ContentTypes.Hyperlink,
            null,
            null,
            Strings.OpenXmlPartTypes_Hyperlink,
            null,
            null,
            null,
            PackagePartTypeAttributes.None);

        /// <summary>
        /// Yields the nine image types lazily. The iterator body reruns for each new enumerator, so
        /// the sequence is never cached.
        /// </summary>
        public static IEnumerable<PackagePartType> Images
        {
            get
            {
                // The eight specific image types come first and the generic Image type, with a
                // null second argument, comes last. A caller that stops at the first match
                // therefore sees a specific type before the catch-all.
                yield return ImageEmf;
                yield return ImageWmf;
                yield return ImageGif;
                yield return ImageJpeg;
                yield return ImageIcon;
                yield return ImagePng;
                yield return ImageTiff;
                yield return ImageBmp;
                yield return Image;
            }
        }
    }
}
