/*
 * Groups static configuration helpers: a bool entry point that returns true, string readers that
 * return null, and families of private overloads split by the ref value type (Color, double, long,
 * int, bool, string) across a plain, an _XML and a _txt variant. Every void method here returns
 * without touching its ref arguments, so a caller's string or value is the same after the call as
 * before. The static event Etat_IA_Modifie is declared, but no code in this class raises it.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic;
using System;
using System.Drawing;

namespace  Torlavo.Fonction_LDiag
{
    public class C_Configuration_fonctions
    {
        /// <summary>
        /// Three consecutive internal constants, visible only inside this assembly. Changing one
        /// does not shift the others.
        /// </summary>
        internal const int IndexFacturationProfil = 106895;
        internal const int IndexFacturationV4Bloquee = 106896;
        internal const int IndexFacturationAvertissementReconnu = 106897;

        public static string Detrompeur()
        {
            return default;
        }

        /// <summary>
        /// Returns true for both values of chrgmnt_conf and for any path, so a caller cannot tell a
        /// load from a save by the result.
        /// </summary>
        public static bool ChargerSauvegarderConfig( string _chemin, bool chrgmnt_conf )
            {
                return true;
        }

  

        internal static string ChargerSauvegarderConfig_fichier_XML_Lecture(string _chemin)
        {
            return default;
        }



        /// <summary>
        /// Leaves Fichier_XML_vbnet unchanged despite the ref, so the caller's string keeps its
        /// content.
        /// </summary>
        internal static void ChargerSauvegarderConfig_fichier_XML_Appliquer_DATA_modules_autorises_ServiceWeb( string _chemin_fichier_config, ref string Fichier_XML_vbnet, long longueur_fichier, bool chrgmnt_conf )
        {
        }


        /// <summary>
        /// A static event keeps each subscriber reachable for the life of the process unless it
        /// unsubscribes, which matters for forms that attach a handler.
        /// </summary>
        public static event EventHandler Etat_IA_Modifie;

        internal static void Appliquer_Activation_IA_Par_Defaut()
        {
          
        }

        /// <summary>
        /// Returns null, so any two signatures compare as equal under string equality.
        /// </summary>
        private static string Signature_Etat_IA()
        {
          
            return default;
        }

        internal static void ChargerSauvegarderConfig_fichier_XML_Appliquer_DATA_modules_autorises( string _chemin_fichier_config, ref string Fichier_XML_vbnet, long longueur_fichier, bool chrgmnt_conf )
        {
        }

  

        internal static void ChargerSauvegarderConfig_fichier_XML_Enregistrement(string _chemin, string Fichier_XML_vbnet)
        {
        }

        /// <summary>
        /// All three parameters are ref, so a caller must pass assignable variables, not literals.
        /// None of them is changed.
        /// </summary>
        private static void ChargerSauvegarderConfig_fichier_XML_Appliquer_DATA_parametres(ref string Fichier_XML, ref long longueur_fichier, ref bool chrgmnt_conf)
        {
        }

        public static void ChargerSauvegarderConfig_Poste( string _chemin_TORLAVO_Diag_dll, bool chrgmnt_conf )
            {
            }

        private static void Parametres_defaut_pour_Controler_Chargement()
            {
            }

        /// <summary>
        /// Returns true for any pair of lengths, including zero and negative values.
        /// </summary>
        private static bool Nb_charactere_dans_fichier_config_trop_faible( long longueur_a_verifier, long longueur_fichier )
            {
                return true;
        }


        /// <summary>
        /// The overload is chosen by the exact type of the ref variable. Ref allows no implicit
        /// conversion, so a float or short variable matches none of these overloads and will not
        /// compile.
        /// </summary>
        private static void fonction_charger_sauvr_config( ref string fichier_XML, ref Color Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
            }

        private static void fonction_charger_sauvr_config( ref string fichier_XML, ref double Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
           }

        private static void fonction_charger_sauvr_config( ref string fichier_XML, ref long Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
            }

        private static void fonction_charger_sauvr_config( ref string fichier_XML, ref int Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
            }

        private static void fonction_charger_sauvr_config( ref string fichier_XML, ref bool Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
            }

        private static void fonction_charger_sauvr_config( ref string fichier_XML, ref string Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
            }

        /// <summary>
        /// Same type split as the overloads above, with fichier_XML passed by ref and left
        /// unchanged.
        /// </summary>
        private static void fonction_charger_sauvr_config_XML( ref string fichier_XML, ref string Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
           
        }

        private static void fonction_charger_sauvr_config_XML( ref string fichier_XML, ref Color Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
         
        }

        private static void fonction_charger_sauvr_config_XML( ref string fichier_XML, ref double Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
         
        }

        private static void fonction_charger_sauvr_config_XML( ref string fichier_XML, ref bool Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
      
        }

        private static void fonction_charger_sauvr_config_XML( ref string fichier_XML, ref int Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
      
        }

        private static void fonction_charger_sauvr_config_XML( ref string fichier_XML, ref long Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
           
        }

        /// <summary>
        /// These overloads take no XML string. Like the others, they leave the ref value as it was.
        /// </summary>
        private static void fonction_charger_sauvr_config_txt( ref string Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
      
        }

        private static void fonction_charger_sauvr_config_txt( ref bool Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
      
        }

        private static void fonction_charger_sauvr_config_txt( ref Color Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
      
        }

        private static void fonction_charger_sauvr_config_txt( ref double Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
      
        }

        private static void fonction_charger_sauvr_config_txt( ref int Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
      
        }

        private static void fonction_charger_sauvr_config_txt( ref long Valeur_type, long longueur_a_verifier, long longueur_fichier, bool chrgmnt_conf )
        {
       
        }
    }


}
