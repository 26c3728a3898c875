/*
 * Builds and exposes one shared static list of signature-refusal reasons as
 * C_Etat_Lieux_type_refus_siganture code and label pairs. Nothing fills it until
 * Creer_Etat_Lieux_type_refus_siganture is called, so both properties, which share one field,
 * return null before that.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Etat_Lieux_type_refus_siganture
    {
        private static List<C_Etat_Lieux_type_refus_siganture> _Etat_Lieux_type_refus_siganture;

        public static List<C_Etat_Lieux_type_refus_siganture> Etat_Lieux_type_refus_siganture { get => _Etat_Lieux_type_refus_siganture; set => _Etat_Lieux_type_refus_siganture = value; }

        /// <summary>
        /// Reads and writes the same field as Etat_Lieux_type_refus_siganture and never builds the
        /// list itself.
        /// </summary>
        public static List<C_Etat_Lieux_type_refus_siganture> Etat_Lieux_type_refus_siganture_SansCreation { get => _Etat_Lieux_type_refus_siganture; set => _Etat_Lieux_type_refus_siganture = value; }

        public Liste_Etat_Lieux_type_refus_siganture()
        {
        }

        /// <summary>
        /// Assigns a new list before adding, so calling it twice yields nine entries, not eighteen,
        /// and loses any earlier edits.
        /// </summary>
        public static void Creer_Etat_Lieux_type_refus_siganture()
        {
            Etat_Lieux_type_refus_siganture= new List<C_Etat_Lieux_type_refus_siganture>();
            // Codes run from "01" to "09" in order, so while the list is unedited each entry sits
            // at its code minus one, e.g. "03" at index 2.
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("01", "Refus de signer"));
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("02", "Signature annulée"));
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("03", "Relevé différé"));
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("04", "Relevé doublé"));
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("05", "Autre"));
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("06", "Sortie"));
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("07", "Emménagement"));
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("08", "Recherche de locataire"));
            Etat_Lieux_type_refus_siganture.Add(new C_Etat_Lieux_type_refus_siganture("09", "Travaux"));

        }

    }
}
