// Load, which FontFamilyMapCollection.cs calls.
using System.Collections.Generic;
using System.IO;
using System.Reflection;

namespace RalsaLin.Drawing.Legacy
{
    internal static partial class FontFamilyMapCollection
    {
        /// <summary>
        /// The resource holds line pairs: a range line followed by a line of font names; a trailing
        /// range line with no names is dropped.
        /// </summary>
        private static FontFamilyMap[] Load()
        {
            Assembly currentAssembly = typeof(FontFamilyMapCollection).Assembly;
            var fontFamilyMaps = new List<FontFamilyMap>();

            using (Stream stream = currentAssembly.GetManifestResourceStream("RalsaLin.Drawing.Legacy.FontFamilyMaps.txt"))
            using (StreamReader streamReader = new StreamReader(stream))
            {
                string unicode = streamReader.ReadLine();
                while (unicode != null)
                {
                    string target = streamReader.ReadLine();
                    if (target != null)
                        fontFamilyMaps.Add(new FontFamilyMap(unicode, target));
                    unicode = streamReader.ReadLine();
                }
            }

            return fontFamilyMaps.ToArray();
        }
    }
}
