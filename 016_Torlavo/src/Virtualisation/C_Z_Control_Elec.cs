/*
 * Stores form answers as plain string properties: one class holds the general characteristics, the
 * other holds one regulatory article line with its C, NC and SO boxes. For an article, Avis turns
 * those boxes and the observation number into one verdict code through EstCoche, and
 * Trier_id_classement_champs reorders a list of articles by their sorting code.
 */
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace Torlavo.Virtualisation
{

    /// <summary>
    /// Every answer is a string, so an unanswered field stays null rather than becoming false or
    /// zero.
    /// </summary>
    public class C_Z_Control_Elec_CaracteristiquesPrincipales
    {

        public string id_classement_champs { get; set; }
        string _id_classement_champs;

        public string NbBatiments { get; set; }
        public string Designation { get; set; }
        public string InstallationsAvantAvril { get; set; }
        public string InstallationsAvantAvril_Description { get; set; }
        public string InstallationsApresAvril { get; set; }
        public string InstallationsApresAvril_Description { get; set; }
        public string InstallationsApresJanvier { get; set; }
        public string InstallationsApresJanvier_Description { get; set; }
        public string Presence_UniqueTableau { get; set; }
        public string Presence_PlusieursTableaux { get; set; }
        public string Installe_LocauxElectriques { get; set; }
        public string Installe_LocauxOrdinaires { get; set; }
        public string Installe_LocauxAutres { get; set; }
        public string Eclairage_NonTraite { get; set; }
        public string Effectif_InferieurVingtPersonnes { get; set; }
        public string Effectif_SuperieurVingtPersonnes { get; set; }
        public string Effectif_SuperieurVingtPersonnes_Locaux { get; set; }
        public string Effectif_SuperieurVingtPersonnes_LocauxListe { get; set; }
        public string Effectif_SuperieurCentPersonnes_Locaux { get; set; }
        public string Effectif_SuperieurCentPersonnes_LocauxListe { get; set; }
        public string Effectif_Autre { get; set; }

        public string DispositionMinimales_Installations { get; set; }
        public string DispositionMinimales_Eclairage { get; set; }
        public string DispositionMinimales_Eclairage_SO { get; set; }
        public string DispositionMinimales_Eclairage_Evacuation { get; set; }
        public string DispositionMinimales_Eclairage_Ambiance { get; set; }
        public string DispositionExistantes_Absence { get; set; }
        public string DispositionExistantes_PosteFixe { get; set; }
        public string DispositionExistantes_Telecommande { get; set; }
        public string DispositionExistantes_PosteFixeSource { get; set; }
        public string DispositionExistantes_Balisage { get; set; }
        public string DispositionExistantes_Ambiance { get; set; }
        public string DispositionExistantes_Portatif { get; set; }
        public string DispositionExistantes_Autre { get; set; }
        public string Type_eclairage_securite { get; set; }
        public string AutresDispositions_NonTraite { get; set; }
        public string AutresDispositions_Absence { get; set; }
        public string AutresDispositions_ERP { get; set; }

        public string AutresDispositions_Sinistre { get; set; }
        public string AutresDispositions_Sinistre_Detail { get; set; }
        public string AutresDispositions_RisquePersonnel { get; set; }
        public string AutresDispositions_RisquePersonnel_Detail { get; set; }
    }

    public class C_Z_Control_Elec_ArticlesCdt
    {

        /// <summary>
        /// Compared as text when sorting, so codes only sort in numeric order if they have the same
        /// width: "100" sorts before "20".
        /// </summary>
        public string id_classement_champs { get; set; }

        //KeyPC
        public string ClefComposant { get; set; }
        public string ArticleCdt { get; set; }
        public string Libelle { get; set; }
        public string Arrete { get; set; }
        public string Referentiel { get; set; }
        /// <summary>
        /// Checks C, then NC, then SO, and returns the first ticked one, so C wins if several are
        /// set. If none is ticked, a NumObservation of "0" gives an empty verdict and any other
        /// value, null included, gives "VO". Example: C "false" and NC "1" give "NC".
        /// </summary>
        public string Avis()
        {
            return EstCoche(C) ? "C" : (EstCoche(NC) ? "NC" : (EstCoche(SO) ? "SO" : (NumObservation == "0" ? "" : "VO")));
        }
        public string C { get; set; }
        public string NC { get; set; }
        public string SO { get; set; }

        /// <summary>
        /// Avis compares this with "0" as exact text, so "00" still leads to "VO".
        /// </summary>
        public string NumObservation { get; set; }

        /// <summary>
        /// Builds a new sorted list and stores it through ref, so the caller's variable points to
        /// the new list while other references keep the old order. OrderBy is stable, so equal keys
        /// keep their order, and null keys come first.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_ArticlesCdt> _liste)
        {
            _liste = _liste.OrderBy(element => element.id_classement_champs).ToList();
        }

        /// <summary>
        /// A value counts as ticked if it parses as boolean true or as a nonzero number in
        /// invariant culture. Null, empty or other text counts as not ticked.
        /// </summary>
        private static bool EstCoche(string valeur)
        {
            bool resultat;
            if (bool.TryParse(valeur, out resultat))
            {
                return resultat;
            }
            double nombre;
            // NumberStyles.Any also accepts signs and group separators, so "-1" and "1,000" count
            // as ticked while "0.0" does not.
            return double.TryParse(valeur, NumberStyles.Any, CultureInfo.InvariantCulture, out nombre) && nombre != 0;
        }
    }
}
