/*
 * Both static methods return without effect. Neither reads or changes any files, directories or
 * settings.
 */
using Microsoft.VisualBasic;
using System.Data.Common;
using  Torlavo.Fonction_LDiag;

namespace  Torlavo.Fonction_LDiag
{
 

    public sealed class Mdl_Securite_Et_Repertoires_Parametres
    {
 


        internal static void Reitilialiser_les_parametre_base()
        {
        }

        public static void Tester_repertoire_Ghostscript_et_java()
        {
            }


    }
}
