/*
 * Declares key-based read and write helpers over an XML file path, with private fallback variants
 * and a root-node lookup that also hands back the loaded XDocument. As shown, WriteKey and
 * WriteValueFallback return without changing the file, while ReadKey, ReadValueFallback and
 * GetRootNode return null.
 */
using System.Xml.Linq;

namespace Torlavo.Fonction_Communes.CS.Xml
{
    public static class XmlHelper
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void WriteKey(string xmlFilePath, string rootKey, string searchKey, string value)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void WriteValueFallback(string xmlFilePath, string searchKey, string value)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string ReadKey(string xmlFilePath, string rootKey, string searchKey)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static string ReadValueFallback(string xmlFilePath, string searchKey)
        {
            return null;
        }


        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static XElement GetRootNode(string xmlFilePath, string rootKey, out XDocument xDoc)
        {
            // C# requires every out parameter to be set before returning, so xDoc is assigned
            // null; a caller must not use xDoc when the returned element is null.
            xDoc = null;
            return null;
        }
    }
}
