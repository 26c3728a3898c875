using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using ComponentAce.Compression.Archiver;
using ComponentAce.Compression.ZipForge;
using Newtonsoft.Json;


namespace Torlavo.ExtensionsBasiques.Archive
{
    /// <summary>
    /// Handles the creation, extraction, and management of Zip archives using ZipForge.
    /// </summary>
    public static class Archive
    {
        /// <summary>
        /// The password used for archive encryption.
        /// </summary>
        /// <remarks>
        /// This value must match the one already used in your existing projects 
        /// to read the serialized objects, or else no compatibility possible
        /// </remarks>
        public static string ArchivePassword => "<ARCHIVE_PASSWORD>";

        // ---------------------------------------------------------------------
        // Public Methods
        // ---------------------------------------------------------------------

        /// <summary>
        /// Adds a file to an encrypted ZIP archive within a specified directory.
        /// If the archive is corrupt or non-existent, a new archive will be created.
        /// </summary>
        /// <param name="archivePath">Path to the archive.</param>
        /// <param name="fileToAdd">Path to the file to add.</param>
        /// <param name="directory">
        /// Directory inside the archive where the file will be placed.  
        /// If null or empty, stored at the ZIP root.
        /// </param>
        public static void AddFileToEncryptedZip(string archivePath, string fileToAdd, string directory = null)
        {
            // Every ZipForge here comes from BuildZipForge, so the shared password, Aes128 and
            // Overwrite=Always are set before any open or write.
            using (var zip = BuildZipForge(archivePath))
            {
                try
                {
                    // A failure to open for any reason (missing file, bad password, corrupt data)
                    // drops into the catch, which moves the old file aside and starts an empty
                    // archive.
                    OpenArchive(zip);
                }
                catch (Exception)
                {
                    // If the archive is corrupted, back it up and create a fresh one.
                    ArchiveBrokenFile(archivePath);
                    // The settings are applied again after the failed open so that the new archive
                    // is written with the same password and algorithm as every other archive.
                    zip.FileName = archivePath;
                    zip.Password = ArchivePassword;
                    zip.CompressionLevel = CompressionLevel.Normal;
                    zip.EncryptionAlgorithm = EncryptionAlgorithm.Aes128;
                    // FileMode.Create starts an empty archive; anything the broken file held
                    // survives only in the "_broken_" copy.
                    zip.OpenArchive(FileMode.Create);
                }

                // Ajout du fichier dans le répertoire correspondant ou à la racine
                string entryName;
                // Path.Combine joins with a backslash, so with directory "Data" and file "a.json"
                // the entry becomes "Data\a.json".
                if (!string.IsNullOrEmpty(directory))
                    entryName = Path.Combine(directory, Path.GetFileName(fileToAdd));
                else
                    entryName = Path.GetFileName(fileToAdd);

                using (var fileStream = File.OpenRead(fileToAdd))
                    zip.AddFromStream(entryName, fileStream);

                zip.CloseArchive();
            }
        }


        /// <summary>
        /// Recursively add all a directory, including all its subdirectories
        /// </summary>
        /// <param name="archivePath"></param>
        /// <param name="directoryPath"></param>
        public static void AddDirectoryToEncryptedZip(string archivePath, string directoryPath)
        {            
            // This uses the same recovery as AddFileToEncryptedZip, so an archive that cannot be
            // opened is replaced by an empty one before the directory is added.
            using (var zip = BuildZipForge(archivePath))
            {
                try
                {
                    OpenArchive(zip);
                }
                catch (Exception)
                {
                    // Au besoin, backup + recrée l’archive
                    ArchiveBrokenFile(archivePath);
                    zip.FileName = archivePath;
                    zip.Password = ArchivePassword;
                    zip.CompressionLevel = CompressionLevel.Normal;
                    zip.EncryptionAlgorithm = EncryptionAlgorithm.Aes128;
                    zip.OpenArchive(FileMode.Create);
                }
                // BaseDir must be set before AddFiles, because the entry paths are taken relative
                // to it and this keeps directoryPath itself out of the entry names.
                zip.BaseDir = directoryPath;
                zip.Options.Recurse = true;
                // With Recurse on, "*.*" matches every file under directoryPath and its
                // subfolders.
                zip.AddFiles("*.*");

                zip.CloseArchive();
            }
        }

        /// <summary>
        /// Extracts a specific file from the ZIP archive based on the given file name and output directory.
        /// The extraction does not create a folder hierarchy and will overwrite existing files if present.
        /// </summary>
        /// <param name="archivePath">The path to the .zip archive.</param>
        /// <param name="fileName">
        /// The file name (or relative path) to extract from the archive.
        /// For instance, if you need to extract “\Progiciel_DPE\ADEME\DPE_Fichiers\Data\Génération\Entité.json,”
        /// make sure the path matches what the archive uses.
        /// </param>
        /// <param name="outputDir">
        /// The output directory where the extracted file will be placed.
        /// </param>
        public static void ExtractFileFromEncryptedZip(
            string archivePath,
            string fileName,
            string outputDir)
        {
            using (var zip = BuildZipForge(archivePath))
            {
                // Unlike the add methods, a failed open here is not caught, so the exception
                // reaches the caller and the archive file is left unchanged.
                zip.OpenArchive(FileMode.Open);
                zip.BaseDir = outputDir;
                // With CreateDirs off, the file lands directly in outputDir even when its entry
                // sits in a subfolder of the archive.
                zip.Options.CreateDirs = false;
                zip.ExtractFiles(fileName);
                zip.CloseArchive();
            }
        }

        /// <summary>
        /// This method extracts everything inside an encrypted ZIP archive to the given output directory,
        /// using the same archivePassword regardless of whether files are in subdirectories.
        /// </summary>
        /// <param name="archivePath">The path to the .zip file.</param>
        /// <param name="outputDir">The output directory in which all files should be extracted.</param>
        public static void DecryptAndExtractZip(
            string archivePath,
            string outputDir)
        {
            using (var zip = BuildZipForge(archivePath))
            {
                zip.OpenArchive(FileMode.Open);
                zip.BaseDir = outputDir;
                // Here CreateDirs keeps its default, unlike ExtractFileFromEncryptedZip, so the
                // archive's folder layout is rebuilt under outputDir.
                zip.ExtractFiles("*.*");
                zip.CloseArchive();
            }
        }

        /// <summary>
        /// Retrieves file names in a given directory from a zip archive.
        /// </summary>
        /// <param name="archivePath">Path to the .zip archive.</param>
        /// <param name="directory">The directory within the archive to search.</param>
        /// <returns>List of file names found in the specified directory.</returns>
        public static string[] GetFileNames(string archivePath, string directory)
        {
            List<string> lst_FileNames = new List<string>();

            using (var zip = BuildZipForge(archivePath))
            {
                // On any failure the archive is moved aside and an empty array is returned, so
                // callers cannot tell a broken archive from an empty directory.
                try
                {
                    // Tente d’ouvrir l’archive
                    zip.OpenArchive(FileMode.Open);

                    // Parcourt tous les éléments
                    ArchiveItem item = new ArchiveItem();
                    if (zip.FindFirst("*.*", ref item))
                    {
                        do
                        {
                            // Only the first path segment is compared, so entries nested at any
                            // depth under the directory are listed; a null or empty directory
                            // selects root entries only.
                            if (MatchesDirectory(item, directory))
                            {
                                // Only the bare file name is returned, without StoredPath, so
                                // files with the same name in different subfolders produce
                                // duplicate names.
                                lst_FileNames.Add(item.FileName);
                            }
                        } while (zip.FindNext(ref item));
                    }
                }
                catch (Exception)
                {
                    // Archive potentiellement corrompue
                    ArchiveBrokenFile(archivePath);

                    // Retourne une liste vide
                    return new string[] { };
                }
                finally
                {
                    // Toujours refermer l’archive proprement
                    zip.CloseArchive();
                }
            }

            // Retourne le tableau des noms de fichiers correspondant au répertoire recherché
            return lst_FileNames.ToArray();
        }

        /// <summary>
        /// Vérifie si un élément de l’archive correspond au répertoire cible.
        /// </summary>
        /// <remarks>
        /// Si le chemin interne ne contient pas de slash, on cherche dans la racine.
        /// Sinon, on compare avant le premier slash avec le nom du répertoire.
        /// </remarks>
        private static bool MatchesDirectory(ArchiveItem item, string directory)
        {
            // Chemin complet du fichier, en utilisant le slash comme séparateur de chemin
            string fileName = Path.Combine(item.StoredPath ?? string.Empty, item.FileName)
                .Replace(@"\", "/")
                .TrimStart('/');

            // Vérifie s’il y a un slash dans ce chemin
            if (!fileName.Contains("/"))
            {
                // Pas de slash -> le fichier est directement à la racine du ZIP
                return string.IsNullOrEmpty(directory);
            }
            else
            {
                // On récupère la première portion jusqu'au premier slash
                int firstSlashIndex = fileName.IndexOf("/");
                // For "Data/Sub/x.json" this gives "Data", which is why nested entries count as
                // belonging to their top-level folder.
                string firstPartBeforeSlash = fileName.Substring(0, firstSlashIndex);

                // Compare avec le nom cible - insensible à la casse
                return firstPartBeforeSlash.Equals(directory, StringComparison.OrdinalIgnoreCase);
            }
        }

        /// <summary>
        /// Determines whether a specified file exists within a given ZIP archive.
        /// </summary>
        /// <param name="archivePath">The file path of the ZIP archive.</param>
        /// <param name="fileName">The name of the file to search within the archive.</param>
        /// <returns>True if the file is found in the archive; otherwise, false.</returns>
        public static bool FileExists(string archivePath, string fileName)
        {
            bool bln_Return = false;

            using (var zip = BuildZipForge(archivePath))
            {
                try
                {
                    zip.OpenArchive(FileMode.Open);

                    // Search for a file by pattern
                    ArchiveItem item = new ArchiveItem();
                    // FindFirst treats fileName as a pattern, so a name with wildcards counts as
                    // found when any entry matches.
                    if (zip.FindFirst(fileName, ref item))
                    {
                        bln_Return = true;
                    }
                }
                catch (Exception)
                {
                    // An archive that cannot be opened or searched is moved aside and the method
                    // returns false, the same result as a missing file.
                    ArchiveBrokenFile(archivePath);
                    zip.CloseArchive();
                }
            }

            return bln_Return;
        }

        /// <summary>
        /// Returns one entry per archive item, with StoredPath and file name joined and forward
        /// slashes used, e.g. "folder/sub/file.txt".
        /// </summary>
        public static ArchiveItemInfo[] GetArchiveItems(string archivePath)
        {
            var archiveItems = new List<ArchiveItemInfo>();

            using (var zip = BuildZipForge(archivePath))
            {
                // This open is not wrapped in try/catch, so an archive that cannot be read throws
                // to the caller and is not moved aside.
                zip.OpenArchive(FileMode.Open);

                ArchiveItem item = new ArchiveItem();
                if (zip.FindFirst("*.*", ref item))
                {
                    do
                    {
                        archiveItems.Add(new ArchiveItemInfo()
                        {
                            FileName = Path.Combine(item.StoredPath ?? string.Empty, item.FileName).Replace(@"\", "/"),
                            UncompressedSize = item.UncompressedSize,
                            CompressedSize = item.CompressedSize,
                            FileModificationDateTime = item.FileModificationDateTime
                        });
                    } while (zip.FindNext(ref item));
                }

                zip.CloseArchive();
            }

            return archiveItems.ToArray();
        }

        /// <summary>
        /// Opens the archive referenced by the ZipForge instance and applies the encryption settings.
        /// </summary>
        /// <param name="zip">instance of ZipForge class</param>
        private static void OpenArchive(ZipForge zip)
        {
            // The password and encryption are set after the open succeeds, and they apply to later
            // writes; BuildZipForge has already supplied the password for the open itself.
            zip.OpenArchive(FileMode.Open);
            zip.Password = ArchivePassword;
            zip.CompressionLevel = CompressionLevel.Normal;
            zip.EncryptionAlgorithm = EncryptionAlgorithm.Aes128;
        }

        /// <summary>
        /// Gets a file content from a given archive and returns it as a string array (each line is an element).
        /// </summary>
        /// <param name="archivePath">The path to the archive (e.g. .zip)</param>
        /// <param name="fileName">The name of the file inside the archive to be read</param>
        /// <param name="encoding">The encoding to be used for reading the file content (default is UTF8)</param>
        /// <returns>Each element represent one line from the file </returns>
        public static string[] GetFileContent(string archivePath, string fileName, Encoding encoding = null)
        {
            // With no encoding given, UTF-8 is used.
            encoding ??= Encoding.UTF8;
            string strFileContent = string.Empty;

            // Construit l'instance ZipForge "verrouillée" sur cette archive
            using (var zip = BuildZipForge(archivePath))
            {
                try
                {
                    // Ouvre l'archive
                    OpenArchive(zip);

                    // 2) Cherche s’il y a un slash dans ce nom de fichier
                    //    → Si on trouve "/", on inverse pour chercher s’il y a un "\"
                    int indexSlash = fileName.IndexOf("/");
                    // Both indices are taken from the original name, before any substitution, so
                    // only one direction is retried: "/" takes priority over "\".
                    int backSlashIndex = fileName.IndexOf(@"\");

                    // On tente d’extraire d'abord tel quel
                    ArchiveItem item = new ArchiveItem();
                    bool found = zip.FindFirst(fileName, ref item);
                    if (!found)
                    {
                        // Retrying with the other separator covers entries stored with either "/"
                        // or "\", since callers pass either form.
                        if (indexSlash >= 0)
                        {
                            // Substitue "/" -> "\" et re-tente
                            fileName = fileName.Replace("/", @"\");
                        }
                        else if (backSlashIndex >= 0)
                        {
                            // Substitue "\" -> "/" et re-tente
                            fileName = fileName.Replace(@"\", "/");
                        }

                        // On retente une 2e fois
                        found = zip.FindFirst(fileName, ref item);
                    }

                    if (found)
                    {
                        // 3) Extrait les données dans un buffer
                        using (var buffer = new MemoryStream())
                        {
                            // Extraction uses fileName after the separator swap, so it matches the
                            // form that FindFirst found.
                            zip.ExtractToStream(fileName, buffer);
                            byte[] result = buffer.ToArray();

                            // 4) Convertit en string
                            strFileContent = encoding.GetString(result,
                                0,
                                result.Length);
                        }
                    }

                }
                catch (Exception)
                {
                    // Any failure, including a read error, moves the archive aside; the method
                    // then returns a single empty line instead of throwing.
                    ArchiveBrokenFile(archivePath);
                }
                finally
                {
                    zip.CloseArchive();
                }
            }

            // Splitting only on Environment.NewLine ("\r\n") means a file with bare "\n" line
            // endings comes back as one element; an empty or missing file gives [""].
            return strFileContent.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);
        }

        /// <summary>
        /// The caller owns the returned MemoryStream; it is empty at position 0 when the entry is
        /// missing or the archive fails to open.
        /// </summary>
        public static Stream GetFileStream(string archivePath, string fileName2)
        {
            MemoryStream stream = new MemoryStream();
            using (var zip = BuildZipForge(archivePath))
            {
                try
                {
                    // Tentative d’ouverture de l’archive
                    OpenArchive(zip);

                    // Recherche du fichier à l’intérieur de l’archive
                    ArchiveItem item = new ArchiveItem();
                    if (zip.FindFirst(fileName2, ref item))
                    {
                        // Extrait directement vers le stream
                        zip.ExtractToStream(fileName2, stream);

                        // Rétablit la "position" du flux en début de fichier
                        // pour pouvoir le lire depuis le début
                        stream.Seek(0, SeekOrigin.Begin);
                    }
                }
                catch (Exception)
                {
                    // En cas de soucis, on “archive” malgré tout le fichier
                    ArchiveBrokenFile(archivePath);
                }
                finally
                {
                    // Ferme l’archive
                    zip.CloseArchive();
                }
            }

            return stream;
        }

        /// <summary>
        /// Sets the content of a file within the zip archive.
        /// </summary>
        /// <param name="archivePath">The path to the zip archive.</param>
        /// <param name="fileName">The target file name within the archive.</param>
        /// <param name="content">The content to write into the file.</param>
        /// <param name="encoding">The encoding to use when converting the content to bytes.</param>
        public static void SetFileContent(string archivePath, string fileName, string content, Encoding encoding)
        {
            // Convert the content to bytes using the specified encoding.
            byte[] byt_Content = encoding.GetBytes(content);

            // Obtain a new ZipForge instance using the archive path.
            using (var zip = BuildZipForge(archivePath))
            {
                // SetFileContent writes from memory, so BaseDir "." only serves as a neutral base,
                // and fileName alone decides the entry path.
                try
                {
                    // Attempt to open the archive. This call will throw an exception if the archive is broken.
                    OpenArchive(zip);

                    // Set the current directory within the archive. In this case, a dot indicates current directory.
                    zip.BaseDir = ".";

                    // Add the file to the archive from memory with the provided content.
                    using (var contentStream = new MemoryStream(byt_Content))
                        zip.AddFromStream(fileName, contentStream);
                }
                catch (Exception)
                {
                    // If the archive is broken, archive the broken file and reinitialize the ZipForge instance.
                    ArchiveBrokenFile(archivePath);

                    // The recovery path sets no Password, so the new archive uses the one
                    // BuildZipForge assigned.
                    zip.FileName = archivePath;
                    zip.CompressionLevel = CompressionLevel.Normal;
                    zip.EncryptionAlgorithm = EncryptionAlgorithm.Aes128;
                    // A failure during the add, not just during the open, also moves the whole
                    // archive aside and rebuilds it holding only this one file.
                    zip.OpenArchive(FileMode.Create);
                    zip.BaseDir = ".";

                    // Retry adding the file to the archive from memory.
                    using (var contentStream = new MemoryStream(byt_Content))
                        zip.AddFromStream(fileName, contentStream);
                }
                finally
                {
                    // Ensure the archive is closed properly.
                    zip.CloseArchive();
                }
            }
        }

        /// <summary>
        /// Generates a hash key for the specified archive file based on its path and last modification time.
        /// </summary>
        /// <param name="archivePath">The path to the archive file.</param>
        /// <returns>A string representing the hash key.</returns>
        public static string GetHashKey(string archivePath)
        {
            // Combine path and last modification time for uniqueness
            var lastWriteTimeText = new FileInfo(archivePath).LastWriteTime.ToString("yyyyMMddHHmmssffffff");
            // Any write to the archive changes LastWriteTime, so the key changes whenever the file
            // changes; the same path and timestamp always give the same key.
            var sourceText = $"{archivePath}{lastWriteTimeText}";

            // Compute hash using SHA256
            var hashAlgorithm = new System.Security.Cryptography.SHA256CryptoServiceProvider();
            // This gives 64 uppercase hex characters, the 32-byte SHA-256 digest with the dashes
            // removed.
            var hash = BitConverter.ToString(hashAlgorithm.ComputeHash(Encoding.UTF8.GetBytes(sourceText)))
                                   .Replace("-", "");

            // Add a prefix to emphasize uniqueness and return the result
            return $"UNIQUE-{hash}";
        }

        /// <summary>
        /// Copie les fichiers d’un répertoire 
        /// depuis un ZIP source vers un ZIP de destination, en"streaming".
        /// </summary>
        /// <param name="destinationPath">Chemin du ZIP de destination</param>
        /// <param name="sourcePath">Chemin du ZIP source</param>
        /// <param name="directory">Répertoire des fichiers dans le ZIP source</param>
        /// <param name="fileNameFilter">Filtre optionnel sur le nom du fichier</param>
        /// <returns>True si tout s’est bien passé</returns>
        public static bool CopyZipToZip(string destinationPath, string sourcePath, string directory, Func<string, bool> fileNameFilter = null)
        {
            // On va ouvrir les deux ZIP simultanément. On veut un "flux" pour lire la source
            // et un autre pour écrire dans la destination.
            using (ZipForge sourceZip = BuildZipForge(sourcePath))
            using (ZipForge destZip = BuildZipForge(destinationPath))
            {
                // This is never set to false; failures surface as exceptions instead, since
                // neither open is guarded.
                bool bln_Return = true;

                // Ouvrir le ZIP source en lecture
                sourceZip.OpenArchive(FileMode.Open);
                // Both archives must already exist, and both are opened with the shared password
                // before and after the open.
                sourceZip.Password = ArchivePassword;              // si le ZIP est chiffré

                // Ouvrir le ZIP destination
                destZip.OpenArchive(FileMode.Open);

                destZip.Password = ArchivePassword;              // si le ZIP de destination est chiffré

                // Sélectionne les éléments à copier
                List<string> entriesToCopy = new List<string>();
                ArchiveItem item = new ArchiveItem();
                if (sourceZip.FindFirst("*.*", ref item))
                {
                    do
                    {
                        bool skip;
                        // Entries rejected by the filter are skipped first, so the directory check
                        // only runs on entries that pass it.
                        if (!(fileNameFilter is null) && !fileNameFilter(item.FileName))
                        {
                            skip = true;
                        }
                        else
                        {
                            skip = !MatchesDirectory(item, directory);
                        }

                        if (!skip)
                            entriesToCopy.Add(Path.Combine(item.StoredPath ?? string.Empty, item.FileName));
                    } while (sourceZip.FindNext(ref item));
                }

                foreach (string sourceEntryName in entriesToCopy)
                {
                    string fullName = sourceEntryName.Replace(@"\", "/").TrimStart('/');
                    // For nested entries, the leading "directory/" is removed: with directory
                    // "Data", "Data/x.json" becomes "x.json"; this assumes directory is not null
                    // for nested entries.
                    string destZipEntryName = (fullName.Contains("/") ? fullName.Substring(directory.Length + 1, fullName.Length - directory.Length - 1) : fullName);

                    using (var buffer = new MemoryStream())
                    {
                        sourceZip.ExtractToStream(sourceEntryName, buffer);
                        // Rewinding is needed because the extraction leaves the position at the
                        // end, and AddFromStream reads from the current position.
                        buffer.Seek(0, SeekOrigin.Begin);
                        destZip.AddFromStream(destZipEntryName, buffer);
                    }
                }

                sourceZip.CloseArchive();
                destZip.CloseArchive();

                return bln_Return;
            }
        } 

        
        /// <summary>
        /// Archives a broken zip file by renaming it or backing it up. Used to handle corrupted archives.
        /// </summary>
        /// <param name="archivePath">Path of the broken archive to archive.</param>
        private static void ArchiveBrokenFile(string archivePath)
        {
            // When there is no file there is nothing to keep, and the caller goes on to create a
            // new archive.
            if (!File.Exists(archivePath))
                return;

            // The timestamp suffix goes down to fractions of a second, so repeated failures on the
            // same path produce separate backups.
            File.Copy(
                archivePath,
                $"{archivePath}_broken_{DateTime.Now:yyyyMMddHHmmssffffff}",
                true);

            // Deleting after the copy clears the path for the FileMode.Create reopen in the
            // callers.
            File.Delete(archivePath);
        }

        /// <summary>
        /// Initializes a ZipForge instance for a given archive path.
        /// </summary>
        /// <param name="archivePath">Path to the desired archive.</param>
        /// <returns>Configured instance of ZipForge.</returns>
        private static ZipForge BuildZipForge(string archivePath)
        {
            var _zip = new ZipForge();
            _zip.FileName = archivePath;
            _zip.Password = ArchivePassword;
            _zip.CompressionLevel = CompressionLevel.Normal;
            _zip.EncryptionAlgorithm = EncryptionAlgorithm.Aes128;
            // Overwrite=Always lets extraction replace files that already exist in the output
            // directory without asking.
            _zip.Options.Overwrite = OverwriteMode.Always;

            return _zip;
        }

        /// <summary>
        /// Initializes a ZipForge instance for a given archive path and encryption password.
        /// </summary>
        /// <param name="archivePath">Path to the desired archive.</param>
        /// <param name="password">Password used to encrypt the archive.</param>
        /// <returns>Configured instance of ZipForge.</returns>
        private static ZipForge BuildZipForge(string archivePath, string password)
        {
            // An empty password is rejected here, so this overload never builds an archive without
            // one.
            if (string.IsNullOrEmpty(password))
                throw new ArgumentException("Password is Null or Empty.", nameof(password));

            var _zip = new ZipForge();
            _zip.FileName = archivePath;
            _zip.Password = password;
            _zip.CompressionLevel = CompressionLevel.Normal;
            _zip.EncryptionAlgorithm = EncryptionAlgorithm.Aes128;
            _zip.Options.Overwrite = OverwriteMode.Always;
            
            return _zip;
        }
    }

    /// <summary>
    /// Represents metadata information about an archive item.
    /// </summary>
    /// <remarks>
    /// This class is used to store properties such as the file name, uncompressed size, 
    /// compressed size, and file modification date/time for items within an archive.
    /// </remarks>
    public class ArchiveItemInfo
    {
        /// <summary>
        /// Gets or sets the full path of the file within the archive.
        /// </summary>
        /// <value>
        /// A string representing the full relative path of the file inside the archive.
        /// For example: "folder/subfolder/file.txt".
        /// </value>
        public string FileName { get; set; }

        /// <summary>
        /// Gets or sets the size of the uncompressed file.
        /// </summary>
        /// <value>
        /// A long value representing the size of the original file before compression.
        /// </value>
        public long UncompressedSize { get; set; }

        /// <summary>
        /// Gets or sets the size of the compressed file.
        /// </summary>
        /// <value>
        /// A long value representing the size of the file in the archive after compression.
        /// </value>
        public long CompressedSize { get; set; }

        /// <summary>
        /// Gets or sets the file modification date and time.
        /// </summary>
        /// <value>
        /// A DateTime value representing the last modification date and time of the file in the archive.
        /// </value>
        public DateTime FileModificationDateTime { get; set; }
    }
}
