using System.IO;

namespace RalsaLin.Office.OpenXml
{
    internal static class PackagePathHelper
    {
        /// <summary>
        /// Gets the path of a part's relationship part, based on its path.
        /// </summary>
        /// <param name="partPath">The path of the part.</param>
        /// <returns>The path of the part's relationship part.</returns>
        public static string GetRelationshipPartPath(string partPath)
        {
            // The relationship part sits in a "_rels" folder beside the part and is named after
            // it, so "/xl/charts/chart1.xml" gives "/xl/charts/_rels/chart1.xml.rels".
            string fileName = Path.GetFileName(partPath);
            string directory = Path.Combine(Path.GetDirectoryName(partPath), "_rels");
            // Path.Combine uses backslashes on Windows, while package part names need forward
            // slashes.
            return Path.Combine(directory, fileName + ".rels").Replace('\\', '/');
        }
    }
}
