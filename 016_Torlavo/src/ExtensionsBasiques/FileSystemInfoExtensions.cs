/*
 * Hides or unhides a file or folder path by rewriting its attribute flags.
 */
using System.IO;

namespace Torlavo.ExtensionsBasiques
{
    public static class FileSystemInfoExtensions
    {
        public static void SetHiddenState(this string fullPath, bool hide)
        {
            // Reading the current flags first means only Hidden and Archive change; every other
            // flag is written back as found.
            var attributes = File.GetAttributes(fullPath);

            if (hide)
            {
                attributes |= FileAttributes.Hidden;
                attributes &= ~FileAttributes.Archive;
            }
            else
            {
                attributes &= ~FileAttributes.Hidden;
                attributes |= FileAttributes.Archive;
            }
            File.SetAttributes(fullPath, attributes);
        }
    }
}
