/*
 * String constants naming two software kinds; the fields are writable statics.
 */
using System;

namespace Torlavo.Fonction_Communes
{
    public class C_Type_Logiciel
    {
        public static String Diagnostics = "Diagnostics";
        public static String Expertises = "Expertises";
    }
}
