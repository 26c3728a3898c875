/*
 * Static JSON helper methods. As written, each one returns null without reading its arguments, and
 * JSON_to_Object returns default(T).
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    [StandardModule]
    public sealed class Mdl_Fonction_JSON
    {
        public static object JSON_to_Array(string _txt)
        {
            return null;
        }

        public static object Get_JSON_Element_Array_Count(object _JObject)
        {
            return null;
        }

        public static object Get_JSON_Element_Array(object _JObject, int numero_element)
        {
            return null;
        }

        public static object Get_JSON_Value(object _JObject, string _BaliseName)
        {
            return null;
        }

        /// <summary>
        /// For a reference type T, default(T) is null; for a value type such as int, it is 0.
        /// </summary>
        public static T JSON_to_Object<T>(string json)
        {
            return default(T);
        }
    }
}
