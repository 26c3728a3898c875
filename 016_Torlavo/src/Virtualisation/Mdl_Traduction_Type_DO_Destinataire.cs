/*
 * Converts a type text into its upper-case form by matching it against the type constants of
 * C_Traduction_Type_DO. Conversion_Champs_Type_DO trims the input, compares it with the five
 * Traduction_Type_DO_* getters in turn, and returns the matched constant upper-cased. The
 * remaining getters simply return their constants and are not used by the conversion. All members
 * are static.
 */
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;

using System.Windows.Forms;

using Torlavo.EasterEgg;
using Torlavo.Fonction_Communes;
using Torlavo.Torlavo_User;

namespace Torlavo.Virtualisation
{
    public class Mdl_Traduction_Type_DO_Destinataire
    {
        /// <summary>
        /// The constructor does nothing; callers use the static members without an instance.
        /// </summary>
        public Mdl_Traduction_Type_DO_Destinataire()
        {
        }

        /// <summary>
        /// Matching is exact and case-sensitive on the trimmed text. Example: if the input equals
        /// Const_Type_DO_Notaire after trimming, the result is that same text upper-cased, while a
        /// lower-case variant matches nothing.
        /// </summary>
        public static string Conversion_Champs_Type_DO(string Champs_a_convertir)
        {
            var Champs_de_sortie = ""; // Retourne les champs de sortie
            // Strings.Trim returns an empty string for null input, so the switch never sees null.
            Champs_a_convertir = Strings.Trim(Champs_a_convertir); // Nettoie les espaces autour des champs

            switch (Champs_a_convertir ?? "")
            {
                // Each guard calls a getter, so the comparison uses the constant's value at call
                // time. Cases are tried in order, so if two constants held equal text, the earlier
                // case would take it.
                case var @case when @case == Traduction_Type_DO_Apporteur():
                    {
                        Champs_de_sortie = Strings.UCase(C_Traduction_Type_DO.Const_Type_DO_Apporteur);
                        break;
                    }

                case var case1 when case1 == Traduction_Type_DO_Locataire():
                    {
                        Champs_de_sortie = Strings.UCase(C_Traduction_Type_DO.Const_Type_DO_Locataire);
                        break;
                    }

                case var case2 when case2 == Traduction_Type_DO_Notaire():
                    {
                        Champs_de_sortie = Strings.UCase(C_Traduction_Type_DO.Const_Type_DO_Notaire);
                        break;
                    }

                case var case3 when case3 == Traduction_Type_DO_Proprietaire():
                    {
                        Champs_de_sortie = Strings.UCase(C_Traduction_Type_DO.Const_Type_DO_Proprietaire);
                        break;
                    }

                case var case4 when case4 == Traduction_Type_DO_Autre():
                    {
                        Champs_de_sortie = Strings.UCase(C_Traduction_Type_DO.Const_Type_DO_Autre);
                        break;
                    }

                // With no match, the result stays empty unless a DestinatairesRow is loaded; in
                // that case one of two fixed strings is returned, chosen by
                // Versioning.bVersion_Nantes.
                default:
                    {
                        if (ModuleMain.gFO_Virtualisation_Access_Constantes.DestinatairesRow != null)
                        {
                            if (Versioning.bVersion_Nantes == true)
                            {
                                Champs_de_sortie = "XXX XXXXXXXXXXXXXXX";
                            }
                            else
                            {
                                Champs_de_sortie = "XXXXXXXXXXXXXXXXXXXXX";
                            }
                        }

                        break;
                    }
            }

            return Champs_de_sortie;
        }

        public static string Traduction_Type_DO_Apporteur()
        {
            return C_Traduction_Type_DO.Const_Type_DO_Apporteur;
        }

        public static string Traduction_Type_DO_Locataire()
        {
            return C_Traduction_Type_DO.Const_Type_DO_Locataire;
        }

        public static string Traduction_Type_DO_Notaire()
        {
            return C_Traduction_Type_DO.Const_Type_DO_Notaire;
        }

        public static string Traduction_Type_DO_Proprietaire()
        {
            return C_Traduction_Type_DO.Const_Type_DO_Proprietaire;
        }

        public static string Traduction_Type_DO_Autre()
        {
            return C_Traduction_Type_DO.Const_Type_DO_Autre;
        }

        /// <summary>
        /// The Destinataire getters read constants separate from those of the DO getters and play
        /// no part in Conversion_Champs_Type_DO.
        /// </summary>
        public static string Traduction_Type_Destinataire_Proprietaire()
        {
            return C_Traduction_Type_DO.Const_Traduction_Type_Destinataire_Proprietaire;
        }

        public static string Traduction_Type_Destinataire_Notaire()
        {
            return C_Traduction_Type_DO.Const_Traduction_Type_Destinataire_Notaire;
        }

        public static string Traduction_Type_Destinataire_Agence()
        {
            return C_Traduction_Type_DO.Const_Traduction_Type_Destinataire_Agence;
        }

        public static string Traduction_Type_Destinataire_DOrdre()
        {
            return C_Traduction_Type_DO.Const_Traduction_Type_Destinataire_DOrdre;
        }
    }
}
