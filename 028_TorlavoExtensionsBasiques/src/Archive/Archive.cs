/*
 * Wraps password-protected ZIP archives through ZipForge so callers can add files or folders, list
 * items, read entry content or streams, replace an entry, copy filtered entries into another
 * archive, and hash the archive file. Each public method builds its own ZipForge instance, opens
 * it, does its work and closes it in a finally block, so no archive stays open between calls.
 * Reads go through OpenArchive, which checks the file with System.IO.Compression first and turns
 * any failure into ArchiverException. Each caught ArchiverException moves the archive aside with
 * ArchiveBrokenFile and returns an empty or false result. Writes create the parent folder, open or
 * create the archive, and mark it hidden when they finish.
 */
using ComponentAce.Compression.Archiver;
using ComponentAce.Compression.ZipForge;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows;
using File = System.IO.File;

namespace Torlavo.ExtensionsBasiques.Archive {
	public static class Archive {
		/// <summary>
		/// Password given to every archive built through the one-argument BuildZipForge, so reads
		/// and writes of these archives must share it.
		/// </summary>
		public static string ArchivePassword {
			get { return "ARCHIVE_PASSWORD_PLACEHOLDER";
			}
		}

		/// <summary>
		/// When directory is set it prefixes the stored name, e.g. adding "C:\x\b.txt" with
		/// directory "docs" stores "docs/b.txt".
		/// </summary>
		public static void AddFileToEncryptedZip( string archivePath, string fileToAdd, string directory = null ) {
			try {
				var explorer = System.IO.Path.GetDirectoryName( archivePath );
				if( !System.IO.Directory.Exists( explorer ) ) {
					System.IO.Directory.CreateDirectory( explorer );
				}
				// Open keeps the entries already there, and Create is needed when the file does
				// not exist yet.
				var fileMode = System.IO.File.Exists( archivePath ) ? FileMode.Open : FileMode.Create;
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						zip.OpenArchive( fileMode );
						// With BaseDir set to the file's folder, the name passed to AddFiles and
						// stored in the archive is relative, without the full path.
						zip.BaseDir = System.IO.Path.GetDirectoryName( fileToAdd );
						// Runs for each item as it is stored and rewrites its name inside the
						// archive before it is written.
						zip.OnStoreFile += delegate( object sender, ref ArchiveItem e ) {
							if( !string.IsNullOrEmpty( directory ) ) {
								e.FileName = directory + "/" + e.FileName;
							}
						}; //Endroit dans l'archive ou le fichier sera stocké
						zip.AddFiles( System.IO.Path.GetFileName( fileToAdd ) );
					}
					finally {
						// Closing in finally releases the archive even if adding throws, and it
						// happens before the hidden flag is set.
						zip.CloseArchive();
					}
					archivePath.SetHiddenState( true );
				}
			}
			catch( ArchiverException ) {
				// The broken archive is renamed, so a later add at the same path starts a new
				// archive.
				ArchiveBrokenFile( archivePath );
			}
		}
		public static void AddDirectoryToEncryptedZip( string archivePath, string directoryPath ) {
			try {
				var explorer = System.IO.Path.GetDirectoryName( archivePath );
				if( !System.IO.Directory.Exists( explorer ) ) {
					System.IO.Directory.CreateDirectory( explorer );
				}
				var fileMode = System.IO.File.Exists( archivePath ) ? FileMode.Open : FileMode.Create;
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						zip.OpenArchive( fileMode );
						zip.BaseDir = directoryPath;
						// Adds the files matching *.* in directoryPath, named relative to it
						// through BaseDir.
						zip.AddFiles( System.IO.Path.Combine( directoryPath, "*.*" ) );
					}
					finally {
						zip.CloseArchive();
					}
					archivePath.SetHiddenState( true );
				}
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
			}
		}

		public static void ExtractFileFromEncryptedZip( string archivePath, string fileName, string outputDir ) {
			try {
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						OpenArchive( zip );
						// Entries are written under outputDir, following their stored relative
						// paths.
						zip.BaseDir = outputDir;
						zip.ExtractFiles( fileName );
					}
					finally {
						zip.CloseArchive();
					}
				}
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
			}
		}

		public static void DecryptAndExtractZip( string archivePath, string outputDir ) {
			try {
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						OpenArchive( zip );
						zip.BaseDir = outputDir;
						zip.ExtractFiles( "*.*" ); // Whole archive content in this example
					}
					finally {
						zip.CloseArchive();
					}
				}
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
			}
		}

		/// <summary>
		/// A null directory lists all file entries, otherwise only those whose StoredPath equals
		/// directory; entries flagged as directories are skipped.
		/// </summary>
		public static string[] GetFileNames( string archivePath, string directory ) {
			try {
				List<string> fileNames = new List<string>();
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						OpenArchive( zip );
						foreach( ArchiveItem item in zip ) {
							if( ( item.ExternalFileAttributes & FileAttributes.Directory ) != FileAttributes.Directory ) {
								if( directory == null || MatchesDirectory( item, directory ) ) {
									fileNames.Add( item.FileName );
								}
							}
						}
					}
					finally {
						zip.CloseArchive();
					}
				}
				return fileNames.ToArray();
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
				return new string[ 0 ];
			}
		}

		private static bool MatchesDirectory( ArchiveItem item, string directory ) {
			// Exact, case-sensitive comparison with no trimming of separators.
			return item.StoredPath == directory;
		}

		public static bool FileExists( string archivePath, string fileName ) {
			try {
				// A missing archive returns false without being opened, so it is never renamed by
				// ArchiveBrokenFile.
				if( !System.IO.File.Exists( archivePath ) ) {
					return false;
				}
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						OpenArchive( zip );
						foreach( ArchiveItem item in zip ) {
							// Matching ignores case, so "Data.TXT" finds "data.txt".
							if( String.Equals( item.FileName, fileName, StringComparison.OrdinalIgnoreCase ) ) {
								// Returning from inside the try still runs the finally that closes
								// the archive.
								return true;
							}
						}
					}
					finally {
						zip.CloseArchive();
					}
				}
				return false;
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
				return false;
			}
		}

		public static ArchiveItemInfo[] GetArchiveItems( string archivePath ) {
			try {
				List<ArchiveItemInfo> list = new List<ArchiveItemInfo>();

				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						OpenArchive( zip );
						foreach( ArchiveItem item in zip ) {
							// Item fields are copied into ArchiveItemInfo so the result does not
							// depend on ZipForge objects after the archive is closed.
							list.Add( new ArchiveItemInfo {
								FileName = item.FileName,
								UncompressedSize = item.UncompressedSize,
								CompressedSize = item.CompressedSize,
								FileModificationDateTime = item.FileModificationDateTime
							} );
						}
					}
					finally {
						zip.CloseArchive();
					}
				}

				return list.ToArray();
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
				return new ArchiveItemInfo[ 0 ];
			}
		}

		private static void OpenArchive( ZipForge zip ) {
			// Vérification d'abord si c'est un vrai ZIP
			try {
				using( var fs = System.IO.File.OpenRead( zip.FileName ) )
				using( var archive = new System.IO.Compression.ZipArchive( fs, System.IO.Compression.ZipArchiveMode.Read ) ) {
					// Reading Entries makes the reader parse the central directory, so a truncated
					// or non-ZIP file fails here rather than later.
					_ = archive.Entries.Count; // force l'accès
				}
			}
			catch( Exception ex ) when( !( ex is ArchiverException ) ) {
				// Other exceptions, such as IO errors or invalid data, become ArchiverException
				// with BadArchive so the public methods' catch blocks handle them and rename the
				// file.
				throw new ArchiverException(
					"Le fichier n'est pas une archive ZIP valide : " + zip.FileName,
					ErrorCode.BadArchive,
					null,
					ex
				);
			}

			// Opened in ZipForge's default mode, only after the check above has passed.
			zip.OpenArchive();
		}

		public static string[] GetFileContent( string archivePath, string fileName, Encoding encoding = null ) {
			try {
				List<string> fileContent = new List<string>();
				// Defaults to UTF-8 without a BOM; the reader below can still switch encoding when
				// the entry starts with a BOM.
				Encoding effectiveEncoding = encoding ?? new UTF8Encoding( false );
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						OpenArchive( zip );
						using( MemoryStream stream = new MemoryStream() ) {
							zip.ExtractToStream( fileName, stream );
							stream.Position = 0;
							using( StreamReader reader = new StreamReader( stream, effectiveEncoding, true ) ) {
								while( !reader.EndOfStream ) {
									// ReadToEnd consumes everything on the first pass, so the
									// array holds one string, or none when the entry is empty.
									fileContent.Add( reader.ReadToEnd() );
								}
							}
						}
					}
					finally {
						zip.CloseArchive();
					}
				}
				return fileContent.ToArray();
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
				return new string[ 0 ];
			}
		}

		public static Stream GetFileStream( string archivePath, string fileName2 ) {
			try {
				var fileStream = new MemoryStream();
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						OpenArchive( zip );
						zip.ExtractToStream( fileName2, fileStream );
					}
					finally {
						zip.CloseArchive();
					}
				}
				// Rewound so the caller reads from the start; the caller owns and disposes the
				// returned stream.
				fileStream.Position = 0;
				return fileStream;
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
				// Stream.Null gives callers an empty stream instead of null.
				return Stream.Null;
			}
		}
		/// <summary>
		/// Replaces an entry: any existing entry with a case-insensitive name match is deleted,
		/// then the encoded content is added; encoding has no default and must be given.
		/// </summary>
		public static void SetFileContent( string archivePath, string fileName, string content, Encoding encoding ) {
			try {
				var explorer = System.IO.Path.GetDirectoryName( archivePath );
				if( !System.IO.Directory.Exists( explorer ) ) {
					System.IO.Directory.CreateDirectory( explorer );
				}
				var fileMode = System.IO.File.Exists( archivePath ) ? FileMode.Open : FileMode.Create;
				using( ZipForge zip = BuildZipForge( archivePath ) ) {
					try {
						zip.OpenArchive( fileMode );
						if( fileMode == FileMode.Open ) {
							foreach( ArchiveItem item in zip ) {
								if( String.Equals( item.FileName, fileName, StringComparison.OrdinalIgnoreCase ) ) {
									// Deletion uses fileName as passed, and break stops the loop
									// right after the collection has changed.
									zip.DeleteFiles( fileName );
									break;
								}
							}
						}
						using( MemoryStream stream = new MemoryStream( encoding.GetBytes( content ) ) ) {
							zip.AddFromStream( fileName, stream );
						}
					}
					finally {
						zip.CloseArchive();
					}
					archivePath.SetHiddenState( true );
				}
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
			}
		}

		public static string GetHashKey( string archivePath ) {
			try {
				using( System.Security.Cryptography.SHA256 mySHA256 = System.Security.Cryptography.SHA256.Create() ) {
					using( FileStream fileStream = File.OpenRead( archivePath ) ) {
						// Gives uppercase hex pairs joined by hyphens, e.g. "3A-F0-...", 95
						// characters for the 32-byte SHA-256 hash.
						return BitConverter.ToString( mySHA256.ComputeHash( fileStream ) );
					}
				}
			}
			catch( ArchiverException ) {
				ArchiveBrokenFile( archivePath );
				return String.Empty;
			}
		}

		/// <summary>
		/// Rebuilds destinationPath from scratch (Create) with an empty password, copying only file
		/// entries that pass both the directory match and fileNameFilter; returns false when the
		/// folder cannot be created or an archive error occurs.
		/// </summary>
		public static bool CopyZipToZip( string destinationPath, string sourcePath, string directory, Func<String, bool> fileNameFilter = null ) {
			try {
				var explorerDestination = System.IO.Path.GetDirectoryName( destinationPath );
				if( !System.IO.Directory.Exists( explorerDestination ) ) {
					System.IO.Directory.CreateDirectory( explorerDestination );
					// Checked again because creation may leave the folder missing, in which case
					// the copy is abandoned.
					if( !System.IO.Directory.Exists( explorerDestination ) ) {
						return false;
					}
				}
				using( ZipForge source = BuildZipForge( sourcePath ) )
				using( ZipForge destination = BuildZipForge( destinationPath, string.Empty ) ) {
					try {
						source.OpenArchive();
						try {
							destination.OpenArchive( FileMode.Create );
							foreach( ArchiveItem item in source ) {
								if( !( item.ExternalFileAttributes & FileAttributes.Directory ).HasFlag( FileAttributes.Directory ) ) {
									if( directory == null || MatchesDirectory( item, directory ) ) {
										if( fileNameFilter == null || fileNameFilter( item.FileName ) ) {
											using( var fileStream = new MemoryStream() ) {
												source.ExtractToStream( item.FileName, fileStream );
												// Each entry is fully buffered, then rewound so
												// AddFromStream reads it from the beginning.
												fileStream.Position = 0;
												destination.AddFromStream( item.FileName, fileStream );
											}
										}
									}
								}
							}
						}
						finally {
							destination.CloseArchive();
						}
					}
					finally {
						source.CloseArchive();
					}
				}
				return true;
			}
			catch( ArchiverException ) {
				// The destination is moved aside, not the source.
				ArchiveBrokenFile( destinationPath );
				return false;
			}
		}

		/// <summary>
		/// Moves the file to the first free name archivePath.old.N, starting at N = 1; if
		/// "a.zip.old.1" exists the file becomes "a.zip.old.2"; does nothing when the file is
		/// absent.
		/// </summary>
		private static void ArchiveBrokenFile( string archivePath ) {
			if( System.IO.File.Exists( archivePath ) ) {
				int index = 1;
				string newName;
				do {
					newName = archivePath + ".old." + index;
					index++;
				} while( System.IO.File.Exists( newName ) );


				File.Move( archivePath, newName );
			}
		}

		static private ZipForge BuildZipForge( string archivePath ) {
			return BuildZipForge( archivePath, ArchivePassword );
		}
		static private ZipForge BuildZipForge( string archivePath, string password ) {
			// Only the file name and password are set; opening and closing are left to the caller.
			var zipForge = new ZipForge {
				FileName = archivePath,
				Password = password
			};
			return zipForge;
		}
	}

	/// <summary>
	/// Plain metadata snapshot for one archive item, filled by GetArchiveItems.
	/// </summary>
	public class ArchiveItemInfo {
		public string FileName { get; set; }
		public long UncompressedSize { get; set; }
		public long CompressedSize { get; set; }
		public DateTime FileModificationDateTime { get; set; }
	}
}
