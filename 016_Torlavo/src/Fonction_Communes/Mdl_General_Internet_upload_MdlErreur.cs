/*
 * Upload state is kept in static fields alongside declared upload helpers; each method, as
 * written, returns null without touching its arguments or the fields.
 */
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Net;

namespace Torlavo.Fonction_Communes
{
    internal class Mdl_General_Internet_upload_MdlErreur
    {
        /// <summary>
        /// Readonly fixes only the reference, so the table starts empty but its contents can still
        /// change.
        /// </summary>
        private static readonly Hashtable Compression = new Hashtable();

        /// <summary>
        /// These public fields are static, so every caller in the process reads and writes one
        /// shared value.
        /// </summary>
        public static long UplGlobalfileSize;

        public static long UplFileRead;

        public static long UplGlobalRead;

        public static bool UploadAbort;

        public static bool VerifySszipPresence;

        public static bool UploadCheckError;

        public static long NumDossiers;

        public static bool AutomaticFileDelete;

        public static string UploadEnCours = "";

        private static long _temps_perdu;

        public static object Upload(
            string url,
            string filePath,
            string fileSize,
            string nomFichier,
            string poststr)
        {
            return null;
        }

        /// <summary>
        /// Every parameter is passed by ref, so a body could replace the caller's stream, request,
        /// timer and flag values.
        /// </summary>
        public static HttpWebResponse Upload_tr(
            ref MemoryStream ms,
            ref FileStream fS,
            ref HttpWebRequest httpRequest,
            ref Stopwatch speedtimer,
            ref double coefficient_compression,
            ref byte[] boundaryBytesEnd,
            ref int speedRefresh,
            ref bool mustExit,
            ref bool erreurConnexion)
        {
            return null;
        }

        public static object Internet_UrlToParametres(string url)
        {
            return null;
        }
    }
}
