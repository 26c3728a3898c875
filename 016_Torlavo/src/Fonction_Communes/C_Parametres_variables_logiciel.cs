/*
 * Maps a software name and a parameter kind to a fixed string: either a download address for the
 * update module or the short initials used to tag files. Both lookups are switches on exact,
 * case-sensitive names, and an unknown software name yields an empty string.
 */
using System;

namespace Torlavo.Fonction_Communes
{
    public class C_Parametres_variables_logiciel
    {

        public enum Parametre_type_parametres
        {
            repertoire_MAJ,
            initiales
        }
        /// <summary>
        /// The two checks are independent ifs on the same enum, so at most one assigns a value. An
        /// enum value matching neither leaves the result empty.
        /// </summary>
        public static String Parametre(String _type_logiciel, Parametre_type_parametres _type_parametres)
        {
            string _parametres = "";

            if (_type_parametres == Parametre_type_parametres.repertoire_MAJ)  // télécharger le module MAJ 
            {
                switch (_type_logiciel)
                {

                    case "REPORTAGE":
                        _parametres = "https://www.editeur.example/upload/module_TENANT/RF.zip";
                        break;
                    case "BATIEXPERT":
                        _parametres = "https://www.editeur.example/upload/module_TENANT/BE_BATIEXPERT";
                        break;
                    default:
                        _parametres = "";
                        break;
                }
            }
            if (_type_parametres == Parametre_type_parametres.initiales)  // initiales du logiciel 
            {
                switch (_type_logiciel)
                {

                    case "REPORTAGE":
                        _parametres = "RF";
                        break;
                    case "BATIEXPERT":
                        _parametres = "BE";
                        break;
                    default:
                        _parametres = "";
                        break;
                }

            }

            return _parametres;
        }
    }
}
