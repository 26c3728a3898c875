/*
 * Converts operator details between C_Informations_operateurs lists and
 * C_General_Operateurs_General arrays, and offers listing, naming, reading and saving helpers for
 * operator files. Every method that returns a value gives back null for any input, and the saver
 * returns without writing, so callers must handle null results.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static Formulaire_Torlavo_Ademe.F_General;

namespace Torlavo.Virtualisation
{
    public static class Mdl_Conversion_Champs_Operateurs
    {

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<C_General_Operateurs_General> Conversion_Champs_Operateurs_to_dossier_terrain(List<C_Informations_operateurs> _listes_operateur)
        {
            return null;
        }


        /// <summary>
        /// This conversion takes an array instead of a list, the reverse of the one above, yet
        /// returns null for any array, empty or not.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<C_Informations_operateurs> Conversion_Champs_Operateurs_from_dossier_terrain(C_General_Operateurs_General[] _listes_operateur)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_details_Operateurs(string fichier_sauvegarde, List<C_Informations_operateurs> _liste_operateurs)
        {
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<string >Lister_Operateurs_simple_sans_creation_txt()
        {
            return null;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<string> Lister_Operateurs()
        {
            return null;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Determiner_nom_du_diagnostiqueur(C_Modules_TypesPhotoPlan Prestation)
        {
            return null;
        }

        /// <summary>
        /// Neither the directory, the name, the extension nor the Chargement flag changes the
        /// result, which is null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Determiner_nom_Fichier_operateur(string Repertoire, string Nom_Operateur, string Extension, bool Chargement)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<C_Informations_operateurs> Lecture_FichierTexteOperateur(string Chemin_ORIGINAL, bool avec_message_erreur)
        {
            return null;
        }


    }
}
