/*
 * Maps a path's file extension, ignoring case, to a bitmap encoding format, and returns false with
 * Unknown when there is no extension or the extension is not one of the listed image types.
 */
using System;
using System.IO;

namespace RalsaLin.Drawing
{
    static class FileFormatExtension
    {
        public static bool TryGetFileFormatFromPath(this string path, out RalsaLin.Drawing.Imaging.BitmapEncodingFormat encodingFormat)
        {
            encodingFormat = RalsaLin.Drawing.Imaging.BitmapEncodingFormat.Unknown;
            // GetExtension keeps the leading dot and returns only the last extension, so
            // "a.tar.png" gives ".png".
            var extension = System.IO.Path.GetExtension(path);
            if (string.IsNullOrEmpty(extension))
            {
                return false;
            }
            // Two spellings map to each of JPEG and TIFF: "photo.JPEG" upper-cases to ".JPEG" and
            // gives Jpeg.
            switch (extension.ToUpperInvariant())
            {
                case ".PNG":
                    encodingFormat = RalsaLin.Drawing.Imaging.BitmapEncodingFormat.Png;
                    break;
                case ".JPG":
                case ".JPEG":
                    encodingFormat = RalsaLin.Drawing.Imaging.BitmapEncodingFormat.Jpeg;
                    break;
                case ".GIF":
                    encodingFormat = RalsaLin.Drawing.Imaging.BitmapEncodingFormat.Gif;
                    break;
                case ".TIF":
                case ".TIFF":
                    encodingFormat = RalsaLin.Drawing.Imaging.BitmapEncodingFormat.Tiff;
                    break;
            }

            // Success means a case above set a known format.
            return encodingFormat != RalsaLin.Drawing.Imaging.BitmapEncodingFormat.Unknown;
        }
    }
}
