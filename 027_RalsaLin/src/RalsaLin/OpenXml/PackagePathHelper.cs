/*
 * Maps a part path to its relationships part; for example, /xl/workbook.xml becomes
 * /xl/_rels/workbook.xml.rels.
 */
namespace RalsaLin.OpenXml {
	using System.IO;

	internal static class PackagePathHelper {
		public static string GetRelationshipPartPath(string partPath) {
			string name = Path.GetFileName(partPath);
			string dir = Path.GetDirectoryName(partPath);
			string relDir = Path.Combine(dir, "_rels");
			string relPath = Path.Combine(relDir, name + ".rels");
			// Path.Combine may insert backslashes, so they are turned into forward slashes.
			return relPath.Replace('\\', '/');
		}
	}
}
