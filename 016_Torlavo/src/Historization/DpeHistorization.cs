/*
 * Groups static historization routines for DPE XML files that share no instance state.
 * MigrateTopLevelFilesToArchive copies the files named from the passed zone's Reference and each
 * listed extension out of the common ADEME XML folder. It puts them into a zip whose path comes
 * from ModificationTimeStamp, replaces entries of the same name and reports failures through
 * HandleException. As written, the other methods return defaults: void ones do nothing, string
 * ones return null, index ones return 0, IsHistorizableXmlFile returns true and CheckIntegrity
 * sets archivedFiles to null.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using System.Runtime.CompilerServices;
using Torlavo.ExtensionsBasiques;
using Torlavo.BatchMode;
using Torlavo.Controles;
using Torlavo.ControlesAdemePourDpe;
using Torlavo.XmlPlugins;
using Torlavo.ControlesModif;
using Torlavo.Torlavo_OR;
using Torlavo.Logs;
using Torlavo.ExtensionsDisposable;
using Torlavo.Webservices;
using Torlavo.Virtualisation;
using TorlavoDPE.Helpers;
using static Torlavo.Controles.CommunForm;
using static Torlavo.Browsing.XmlBrowsing;
using Torlavo.Browsing;
using static Torlavo.Controles.DpeForm;

namespace Torlavo.Historization
{
    // Torlavo.File (a namespace this project imports elsewhere) would hide System.IO.File here.
    using File = System.IO.File;

    public static class DpeHistorization
    {
        private static readonly string[] transientTags = { "" };

        private static readonly string[] historizableTags = { "", "", "", "" };

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void AddNewHistorizationEntry(string ademeXmlFile, C_Z_DPE_2020_Zones_homogenes zoneHomogene = null)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void DeleteFileAndDirectory(string newEntryFileNameInArchive)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void MoveFileToDirectory(string ademeXmlFile, string newEntryFileNameInArchive)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void StoreHashKey()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void StoreHistorisationKeyInXml()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void MigrateTopLevelFilesToArchive(C_Z_DPE_2020_Zones_homogenes zoneHomogene)
        {
            // IsHistorizationEnabled yields true as written, so this guard does not stop the
            // migration.
            if (!IsHistorizationEnabled)
                return;

            try
            {
                // Source paths are built by plain concatenation of commonFolder and ademe_pur_xml,
                // so one of them must supply the separator between the two for a valid path.
                var commonFolder = Configuration.GetParameterValue(Constants.DirectoryCtrl.commonFolder);

                // Three nested folder levels come from the first 4, 6 and 8 characters of the
                // timestamp, and the 8-character prefix plus the suffix names the zip; a timestamp
                // shorter than 8 characters makes Substring throw into the catch below.
                var archivePath = Configuration.historizationDir(Constants.DirectoryCtrl) + '/' + ModificationTimeStamp.Substring(0, 4) + '/' + ModificationTimeStamp.Substring(0, 6) + '/' + ModificationTimeStamp.Substring(0, 8) + Constants.DirectoryCtrl.suffixDrfGedGosForDpe_FullName;

                // Update mode opens the archive or creates it, but its parent folders must already
                // exist; the using declaration disposes it when the try block exits, normally or
                // not, which writes the changes, so entries added before a failure are kept.
                using var zipArchive = ZipFile.Open(archivePath, ZipArchiveMode.Update);

                foreach (string fileExtension in Constants.DirectoryCtrl.fileExtensionsWithHardCodedPath)
                    if (File.Exists(commonFolder + Constants.DirectoryCtrl.ademe_pur_xml + @"\" + Constants.DirectoryCtrl.ademeFilePrefix + zoneHomogene.Reference + fileExtension))
                    {
                        // Entries are named by the bare file name, so each file sits at the
                        // archive root; zoneHomogene must be non-null, or reading Reference throws
                        // into the catch.
                        if (zipArchive.GetEntry(Constants.DirectoryCtrl.ademeFilePrefix + zoneHomogene.Reference + fileExtension) is null)
                            zipArchive.CreateEntryFromFile(commonFolder + Constants.DirectoryCtrl.ademe_pur_xml + @"\" + Constants.DirectoryCtrl.ademeFilePrefix + zoneHomogene.Reference + fileExtension, Constants.DirectoryCtrl.ademeFilePrefix + zoneHomogene.Reference + fileExtension);
                        else
                        {
                            // ZipArchive accepts duplicate entry names, so the old entry is
                            // deleted first to leave one entry per file holding the current copy.
                            zipArchive.GetEntry(Constants.DirectoryCtrl.ademeFilePrefix + zoneHomogene.Reference + fileExtension)?.Delete();

                            zipArchive.CreateEntryFromFile(commonFolder + Constants.DirectoryCtrl.ademe_pur_xml + @"\" + Constants.DirectoryCtrl.ademeFilePrefix + zoneHomogene.Reference + fileExtension, Constants.DirectoryCtrl.ademeFilePrefix + zoneHomogene.Reference + fileExtension);
                        }
                    }
            }

            catch (Exception e)
            {
                // NoInlining on this method keeps GetCurrentMethod reporting its own name instead
                // of a caller's; the exception is reported, not rethrown.
                HandleException(MethodBase.GetCurrentMethod().Name, e.ToString(), e.Message, Program.batch);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string BuildHistoryZipFile(string outputDir, C_Z_DPE_2020_Zones_homogenes zoneHomogene = null)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool IsHistorizableXmlFile(string fileName)
        {
            return true;
        }

        private static bool IsHistorizationEnabled => true;

        private static string LegalTimeStamp => null;

        private static string ModificationTimeStamp => null;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string GetCertificateNumber(string value, Func<string, string> getValue)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string CertificateNumber(string xmlFile)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string CertificateNumber(Stream xmlStream)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void CheckIntegrity(string lot, out string[] archivedFiles, bool throwException)
        {
            // An out parameter must be assigned on every path; here it is null, so callers must
            // allow a null archivedFiles.
            archivedFiles = null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string[] HistorizationFileNames(string lot)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void AddFileToEncryptedArchive(string archivePath, string fileToAdd, string directory)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int MaxFileIndex(string baseFileName)
        {
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int MaxFileIndexInArchive(string baseFileName)
        {
            return 0;
        }
    }
}
