namespace RalsaLin.Mime
{
    /// <summary>
    /// This class contains common MIME media types.
    /// </summary>
    internal static class MediaTypes
    {
        #region Text related media types

        /// <summary>
        /// Gets "text/plain" media type.
        /// </summary>
        public static readonly MediaType TextPlain = "text/plain";

        /// <summary>
        /// Gets "text/html" media type.
        /// </summary>
        public static readonly MediaType TextHtml = "text/html";

        /// <summary>
        /// Gets "text/cmd" media type.
        /// </summary>
        public static readonly MediaType TextCmd = "text/cmd";

        /// <summary>
        /// Gets "text/css" media type.
        /// </summary>
        public static readonly MediaType TextCss = "text/css";

        /// <summary>
        /// Gets "text/csv" media type.
        /// </summary>
        public static readonly MediaType TextCsv = "text/csv";

        /// <summary>
        /// Gets "text/javascript" media type.
        /// </summary>
        public static readonly MediaType TextJavaScript = "text/javascript";

        /// <summary>
        /// Gets "text/vcard" media type.
        /// </summary>
        public static readonly MediaType TextVCard = "text/vcard";

        /// <summary>
        /// Gets "text/xml" media type.
        /// </summary>
        public static readonly MediaType TextXml = "text/xml";

        /// <summary>
        /// Gets "text/calendar" media type, that is used for iCalendar .ics, .ical, .icalendar and .ifb files.
        /// </summary>
        public static readonly MediaType TextCalendar = "text/calendar";

        #endregion

        #region Multipart media types

        /// <summary>
        /// Gets "multipart/mixed" multipart media type.
        /// </summary>
        public static readonly MediaType MultipartMixed = "multipart/mixed";

        /// <summary>
        /// Gets "multipart/alternative" multipart media type.
        /// </summary>
        public static readonly MediaType MultipartAlternative = "multipart/alternative";

        /// <summary>
        /// Gets "multipart/related" multipart media type.
        /// </summary>
        public static readonly MediaType MultipartRelated = "multipart/related";

        /// <summary>
        /// Gets "multipart/digest" multipart media type.
        /// </summary>
        public static readonly MediaType MultipartDigest = "multipart/digest";

        /// <summary>
        /// Gets "multipart/parallel" multipart media type.
        /// </summary>
        public static readonly MediaType MultipartParallel = "multipart/parallel";

        /// <summary>
        /// Gets "multipart/signed" multipart media type.
        /// </summary>
        public static readonly MediaType MultipartSigned = "multipart/signed";

        /// <summary>
        /// Gets "multipart/encrypted" multipart media type.
        /// </summary>
        public static readonly MediaType MultipartEncrypted = "multipart/encrypted";

        #endregion

        #region Message media types

        /// <summary>
        /// Gets "message/rfc822" message media type.
        /// </summary>
        public static readonly MediaType MessageRfc822 = "message/rfc822";

        /// <summary>
        /// Gets "message/partial" message media type.
        /// </summary>
        public static readonly MediaType MessagePartial = "message/partial";

        #endregion

        #region Image media types

        /// <summary>
        /// Gets "image/gif" image media type.
        /// </summary>
        public static readonly MediaType ImageGif = "image/gif";

        /// <summary>
        /// Gets "image/jpeg" image media type.
        /// </summary>
        public static readonly MediaType ImageJpeg = "image/jpeg";

        /// <summary>
        /// Gets "image/pjpeg" image media type.
        /// </summary>
        public static readonly MediaType ImagePjpeg = "image/pjpeg";

        /// <summary>
        /// Gets "image/png" image media type.
        /// </summary>
        public static readonly MediaType ImagePng = "image/png";

        /// <summary>
        /// Gets "image/svg+xml" image media type.
        /// </summary>
        public static readonly MediaType ImageSvg = "image/svg+xml";

        /// <summary>
        /// Gets "image/tiff" image media type.
        /// </summary>
        public static readonly MediaType ImageTiff = "image/tiff";

        /// <summary>
        /// Gets "image/vnd.microsoft.icon" image media type.
        /// </summary>
        public static readonly MediaType ImageIco = "image/vnd.microsoft.icon";

        #endregion

        #region Application media types

        /// <summary>
        /// Gets "application/octet-stream" application media type.
        /// </summary>
        public static readonly MediaType ApplicationOctetStream = "application/octet-stream";

        /// <summary>
        /// Gets "application/pkcs7-mime" application media type.
        /// </summary>
        public static readonly MediaType ApplicationPKCS7Mime = "application/pkcs7-mime";

        /// <summary>
        /// Gets "application/x-pkcs7-mime" application media type.
        /// </summary>
        public static readonly MediaType ApplicationXPKCS7Mime = "application/x-pkcs7-mime";

        /// <summary>
        /// Gets "application/pkcs7-signature" application media type.
        /// </summary>
        public static readonly MediaType ApplicationPKCS7Signature = "application/pkcs7-signature";

        /// <summary>
        /// Gets "application/atom+xml" application media type.
        /// </summary>
        public static readonly MediaType ApplicationAtom = "application/atom+xml";

        /// <summary>
        /// Gets "application/ecmascript" application media type.
        /// </summary>
        public static readonly MediaType ApplicationEcmaScript = "application/ecmascript";

        /// <summary>
        /// Gets "application/json" application media type.
        /// </summary>
        public static readonly MediaType ApplicationJson = "application/json";

        /// <summary>
        /// Gets "application/javascript" application media type.
        /// </summary>
        public static readonly MediaType ApplicationJavascript = "application/javascript";

        /// <summary>
        /// Gets "application/pdf" application media type.
        /// </summary>
        public static readonly MediaType ApplicationPdf = "application/pdf";

        /// <summary>
        /// Gets "application/postscript" application media type.
        /// </summary>
        public static readonly MediaType ApplicationPostscript = "application/postscript";

        /// <summary>
        /// Gets "application/rss+xml" application media type.
        /// </summary>
        public static readonly MediaType ApplicationRss = "application/rss+xml";

        /// <summary>
        /// Gets "application/rtf" application media type.
        /// </summary>
        public static readonly MediaType ApplicationRtf = "application/rtf";

        /// <summary>
        /// Gets "application/soap+xml" application media type.
        /// </summary>
        public static readonly MediaType ApplicationSoap = "application/soap+xml";

        /// <summary>
        /// Gets "application/font-woff" application media type.
        /// </summary>
        public static readonly MediaType ApplicationFont = "application/font-woff";

        /// <summary>
        /// Gets "application/xml-dtd" application media type.
        /// </summary>
        public static readonly MediaType ApplicationXml = "application/xml-dtd";

        /// <summary>
        /// Gets "application/zip" application media type.
        /// </summary>
        public static readonly MediaType ApplicationZip = "application/zip";

        /// <summary>
        /// Gets "application/x-gzip" application media type.
        /// </summary>
        public static readonly MediaType ApplicationGzip = "application/x-gzip";

        /// <summary>
        /// Gets "application/vnd.oasis.opendocument.text" application media type.
        /// </summary>
        public static readonly MediaType ApplicationOpenDocumentText = "application/vnd.oasis.opendocument.text";

        /// <summary>
        /// Gets "application/vnd.oasis.opendocument.spreadsheet" application media type.
        /// </summary>
        public static readonly MediaType ApplicationOpenDocumentSpreadsheet = "application/vnd.oasis.opendocument.spreadsheet";

        /// <summary>
        /// Gets "application/vnd.oasis.opendocument.presentation" application media type.
        /// </summary>
        public static readonly MediaType ApplicationOpenDocumentPresentation = "application/vnd.oasis.opendocument.presentation";

        /// <summary>
        /// Gets "application/vnd.oasis.opendocument.graphics" application media type.
        /// </summary>
        public static readonly MediaType ApplicationOpenDocumentGraphics = "application/vnd.oasis.opendocument.graphics";

        /// <summary>
        /// Gets "application/vnd.ms-excel" application media type.
        /// </summary>
        public static readonly MediaType ApplicationExcel = "application/vnd.ms-excel";

        /// <summary>
        /// Gets "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet" application media type.
        /// </summary>
        public static readonly MediaType ApplicationExcelx = "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet";

        /// <summary>
        /// Gets "application/vnd.ms-powerpoint" application media type.
        /// </summary>
        public static readonly MediaType ApplicationPowerpoint = "application/vnd.ms-powerpoint";

        /// <summary>
        /// Gets "application/vnd.openxmlformats-officedocument.presentationml.presentation" application media type.
        /// </summary>
        public static readonly MediaType ApplicationPowerpointx = "application/vnd.openxmlformats-officedocument.presentationml.presentation";

        /// <summary>
        /// Gets "application/msword" application media type.
        /// </summary>
        public static readonly MediaType ApplicationWord = "application/msword";

        /// <summary>
        /// Gets "application/vnd.openxmlformats-officedocument.wordprocessingml.document" application media type.
        /// </summary>
        public static readonly MediaType ApplicationWordx = "application/vnd.openxmlformats-officedocument.wordprocessingml.document";

        /// <summary>
        /// Gets "application/vnd.ms-outlook" application media type.
        /// </summary>
        public static readonly MediaType ApplicationOutlook = "application/vnd.ms-outlook";

        /// <summary>
        /// Gets "application/vnd.mozilla.xul+xml" application media type.
        /// </summary>
        public static readonly MediaType ApplicationXul = "application/vnd.mozilla.xul+xml";

        /// <summary>
        /// Gets "application/vnd.google-earth.kml+xml" application media type.
        /// </summary>
        public static readonly MediaType ApplicationKml = "application/vnd.google-earth.kml+xml";

        /// <summary>
        /// Gets "application/x-www-form-urlencoded" application media type.
        /// </summary>
        public static readonly MediaType ApplicationFormEncodedData = "application/x-www-form-urlencoded";

        /// <summary>
        /// Gets "application/x-dvi" application media type.
        /// </summary>
        public static readonly MediaType ApplicationDvi = "application/x-dvi";

        /// <summary>
        /// Gets "application/x-latex" application media type.
        /// </summary>
        public static readonly MediaType ApplicationLatex = "application/x-latex";

        /// <summary>
        /// Gets "application/x-font-ttf" application media type.
        /// </summary>
        public static readonly MediaType ApplicationTtf = "application/x-font-ttf";

        /// <summary>
        /// Gets "application/x-shockwave-flash" application media type.
        /// </summary>
        public static readonly MediaType ApplicationSwf = "application/x-shockwave-flash";

        /// <summary>
        /// Gets "application/x-stuffit" application media type.
        /// </summary>
        public static readonly MediaType ApplicationStuffit = "application/x-stuffit";

        /// <summary>
        /// Gets "application/x-rar-compressed" application media type.
        /// </summary>
        public static readonly MediaType ApplicationRar = "application/x-rar-compressed";

        /// <summary>
        /// Gets "application/x-tar" application media type.
        /// </summary>
        public static readonly MediaType ApplicationTar = "application/x-tar";

        /// <summary>
        /// Gets "application/x-gwt-rpc" application media type.
        /// </summary>
        public static readonly MediaType ApplicationGoogleWebToolkit = "application/x-gwt-rpc";

        /// <summary>
        /// Gets "application/x-jquery-tmpl" application media type.
        /// </summary>
        public static readonly MediaType ApplicationJquery = "application/x-jquery-tmpl";

        /// <summary>
        /// Gets "application/x-deb" application media type.
        /// </summary>
        public static readonly MediaType ApplicationDeb = "application/x-deb";

        #endregion

        #region Audio media types

        /// <summary>
        /// Gets "audio/basic" audio media type.
        /// </summary>
        public static readonly MediaType AudioBasic = "audio/basic";

        /// <summary>
        /// Gets "audio/L24" audio media type.
        /// </summary>
        public static readonly MediaType AudioPcm = "audio/L24";

        /// <summary>
        /// Gets "audio/mp4" audio media type.
        /// </summary>
        public static readonly MediaType AudioMp4 = "audio/mp4";

        /// <summary>
        /// Gets "audio/mpeg" audio media type.
        /// </summary>
        public static readonly MediaType AudioMpeg = "audio/mpeg";

        /// <summary>
        /// Gets "audio/ogg" audio media type.
        /// </summary>
        public static readonly MediaType AudioOgg = "audio/ogg";

        /// <summary>
        /// Gets "audio/vorbis" audio media type.
        /// </summary>
        public static readonly MediaType AudioVorbis = "audio/vorbis";

        /// <summary>
        /// Gets "audio/x-ms-wma" audio media type.
        /// </summary>
        public static readonly MediaType AudioWma = "audio/x-ms-wma";

        /// <summary>
        /// Gets "audio/x-ms-wax" audio media type.
        /// </summary>
        public static readonly MediaType AudioWax = "audio/x-ms-wax";

        /// <summary>
        /// Gets "audio/vnd.rn-realaudio" audio media type.
        /// </summary>
        public static readonly MediaType AudioRealAudio = "audio/vnd.rn-realaudio";

        /// <summary>
        /// Gets "audio/vnd.wave" audio media type.
        /// </summary>
        public static readonly MediaType AudioWav = "audio/vnd.wave";

        /// <summary>
        /// Gets "audio/webm" audio media type.
        /// </summary>
        public static readonly MediaType AudioWebm = "audio/webm";

        #endregion

        #region Video media types

        /// <summary>
        /// Gets "video/mpeg" video media type.
        /// </summary>
        public static readonly MediaType VideoMpeg = "video/mpeg";

        /// <summary>
        /// Gets "video/mp4" video media type.
        /// </summary>
        public static readonly MediaType VideoMp4 = "video/mp4";

        /// <summary>
        /// Gets "video/ogg" video media type.
        /// </summary>
        public static readonly MediaType VideoOgg = "video/ogg";

        /// <summary>
        /// Gets "video/quicktime" video media type.
        /// </summary>
        public static readonly MediaType VideoQuickTime = "video/quicktime";

        /// <summary>
        /// Gets "video/webm" video media type.
        /// </summary>
        public static readonly MediaType VideoWebm = "video/webm";

        /// <summary>
        /// Gets "video/x-matroska" video media type.
        /// </summary>
        public static readonly MediaType VideoMkv = "video/x-matroska";

        /// <summary>
        /// Gets "video/x-ms-wmv" video media type.
        /// </summary>
        public static readonly MediaType VideoWmv = "video/x-ms-wmv";

        #endregion

        /// <summary>
        /// Gets media type by file extension.
        /// </summary>
        /// <param name="filePath">File path.</param>
        /// <returns>File media type.</returns>
        internal static MediaType GetMediaType(string filePath)
        {
            // The extension is compared in upper case, so ".Pdf" and ".PDF" match alike. A file
            // with no extension, or an unlisted one, falls through to application/octet-stream.
            switch (System.IO.Path.GetExtension(filePath).ToUpperInvariant())
            {
                #region Text related

                case ".TXT":
                    return MediaTypes.TextPlain;

                case ".XML":
                    return MediaTypes.TextXml;

                case ".CSS":
                    return MediaTypes.TextCss;

                case ".CSV":
                    return MediaTypes.TextCsv;

                case ".HTML":
                case ".HTM":
                    return MediaTypes.TextHtml;

                // .js maps to application/javascript, not TextJavaScript.
                case ".JS":
                    return MediaTypes.ApplicationJavascript;

                case ".VCARD":
                    return MediaTypes.TextVCard;

                #endregion

                case ".GIF":
                    return MediaTypes.ImageGif;

                case ".JPEG":
                case ".JPG":
                    return MediaTypes.ImageJpeg;

                case ".PNG":
                    return MediaTypes.ImagePng;

                case ".SVG":
                    return MediaTypes.ImageSvg;

                case ".TIFF":
                case ".TIF":
                    return MediaTypes.ImageTiff;

                case ".ICO":
                    return MediaTypes.ImageIco;

                #region Audio related

                // .mp4 maps to the audio type, not VideoMp4.
                case ".MP4":
                    return MediaTypes.AudioMp4;

                case ".WMA":
                    return MediaTypes.AudioWma;

                case ".RL":
                case ".RA":
                    return MediaTypes.AudioRealAudio;

                case ".WAV":
                    return MediaTypes.AudioWav;

                #endregion

                #region Video related

                case ".MPG":
                case ".MPEG":
                    return MediaTypes.VideoMpeg;

                case ".QT":
                case ".MOV":
                    return MediaTypes.VideoQuickTime;

                case ".MKV":
                    return MediaTypes.VideoMkv;

                case ".WMV":
                    return MediaTypes.VideoWmv;

                // .ogg maps to the video type, not AudioOgg.
                case ".OGG":
                    return MediaTypes.VideoOgg;

                #endregion

                #region Office documents

                case ".ODT":
                    return MediaTypes.ApplicationOpenDocumentText;

                case ".ODS":
                    return MediaTypes.ApplicationOpenDocumentSpreadsheet;

                case ".ODP":
                    return MediaTypes.ApplicationOpenDocumentPresentation;

                case ".ODG":
                    return MediaTypes.ApplicationOpenDocumentGraphics;

                case ".XLS":
                    return MediaTypes.ApplicationExcel;

                case ".XLSX":
                    return MediaTypes.ApplicationExcelx;

                case ".PPT":
                    return MediaTypes.ApplicationPowerpoint;

                case ".PPTX":
                    return MediaTypes.ApplicationPowerpointx;

                case ".DOC":
                    return MediaTypes.ApplicationWord;

                case ".DOCX":
                    return MediaTypes.ApplicationWordx;

                case ".MSG":
                    return MediaTypes.ApplicationOutlook;

                #endregion

                case ".SWF":
                    return MediaTypes.ApplicationSwf;

                case ".PDF":
                    return MediaTypes.ApplicationPdf;

                case ".XUL":
                    return MediaTypes.ApplicationXul;

                case ".KML":
                    return MediaTypes.ApplicationKml;

                case ".ZIP":
                    return MediaTypes.ApplicationZip;

                // Only the literal ".gzip" extension is matched here.
                case ".GZIP":
                    return MediaTypes.ApplicationGzip;

                case ".RAR":
                    return MediaTypes.ApplicationRar;

                case ".RSS":
                    return MediaTypes.ApplicationRss;

                case ".ICS":
                case ".ICAL":
                case ".ICALENDAR":
                case ".IFB":
                    return MediaTypes.TextCalendar;

                // Types listed above that have no extension case, such as JSON and TAR, are never
                // returned by this method.
                default:
                    return MediaTypes.ApplicationOctetStream;
            }
        }
    }
}
