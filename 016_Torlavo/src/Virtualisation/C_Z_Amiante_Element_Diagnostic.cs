/*
 * Holds one C_Z_Amiante_Element_Diagnostic record as a flat set of string properties, including
 * values that look numeric or like dates; nothing here parses or checks them. Callers fill the
 * properties through the setters and then order lists of records with the static Trier_ methods,
 * each of which replaces the caller's list variable with a newly sorted copy. The records are
 * chained by keys: a record's ClefComposant_Materiaux_Qui_le_remplace holds the ClefComposant of
 * another record, and Materiau_Antecedant walks a list to find the record whose link points at the
 * current one. Resultat_composant_amiante reduces the free text in Resultats to the codes 1, 2 or
 * 3.
 */
using Torlavo.Outils;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class has no constructor logic and no validation, so every property starts as null until
    /// a setter runs.
    /// </summary>
    public class C_Z_Amiante_Element_Diagnostic
    {
        /// <summary>
        /// Default ordering key used by Trier_id_classement_champs; it is compared as text, so "10"
        /// sorts before "9".
        /// </summary>
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Localisation;
        private string _Ouvrages;
        private string _Partie_Inspectee;
        private string _Sondage;
        /// <summary>
        /// A count stored as text; nothing in this class converts it to a number.
        /// </summary>
        private string _Nbr_Sondage;
        private string _SurfaceMateriau;
        private string _SurfaceMateriauUnite;
        private string _SurfaceMateriauVolume;
        private string _TonnageMateriau;
        /// <summary>
        /// Kept beside TonnageMateriau as a separate value; the two fields are never synchronised
        /// by this class.
        /// </summary>
        private string _TonnageMateriau_xml;
        private string _SurfacePiece;
        private string _SurfacePieceUnite;
        private string _Description;
        private string _Zone;
        private string _Croquis;
        private string _Photo;
        private string _Id_Prelevement;
        /// <summary>
        /// Sort key for Trier_Id_Prelevement_Int_txt. Being a string, it orders by characters, so
        /// "2" comes after "10".
        /// </summary>
        private string _Id_Prelevement_Int_txt;
        /// <summary>
        /// Resultat_composant_amiante reads this text and needs it to be non-null.
        /// </summary>
        private string _Resultats;
        private string _Justification;
        private string _Etat_Conservation;
        private string _Commentaire_Etat_Degradation;
        private string _Commentaire_Empoussierement;
        private string _Infos_Sup;
        private string _Commentaire_Etat_FCFP;
        private string _Classe_amiante;
        private string _Classe_Norme_NbrPrlvt;
        private string _Detail_loc;
        private string _Reperage_reglementaire;
        private string _Reperage_reglementaire_detail;
        private string _Reperage_2;
        private string _Reperage_3;
        private string _num_prelevement;
        private string _ListeCSP_amiante;
        private string _ClefComposant_Materiaux_Qui_le_remplace;
        private string _Date_Materiau;
        private string _Dossier_Materiau;

        #region Repérage
        /// <summary>
        /// The three Repérage fields are independent strings; setting one does not clear or change
        /// the others.
        /// </summary>
        private string _Reperage_Continue;
        private string _Reperage_Discontinue;
        private string _Reperage_Unique;
        #endregion

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Returns a new list ordered by id_classement_champs and assigns it to the caller's
        /// variable. A null list is left as null, and an empty list becomes a new empty list.
        /// OrderBy is stable, so equal keys keep their input order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Amiante_Element_Diagnostic> _liste)
        {
            if (_liste == null) return;
            _liste = _liste.OrderBy(A => A.id_classement_champs).ToList();
        }

        /// <summary>
        /// Same replace-by-reference pattern as the other sorts, keyed on Localisation. Null
        /// locations sort before any text under the default string comparer.
        /// </summary>
        public static void Trier_Localisation(ref List<C_Z_Amiante_Element_Diagnostic> _liste)
        {
            if (_liste == null) return;
            _liste = _liste.OrderBy(A => A.Localisation).ToList();
        }

        /// <summary>
        /// Orders by the textual sample identifier, so the values "1", "10", "2" come out in that
        /// order rather than numerically.
        /// </summary>
        public static void Trier_Id_Prelevement_Int_txt(ref List<C_Z_Amiante_Element_Diagnostic> _liste)
        {
            if (_liste == null) return;
            _liste = _liste.OrderBy(A => A.Id_Prelevement_Int_txt).ToList();
        }

        #region constructeurs
        /// <summary>
        /// Leaves every field null; Resultats must be set before Resultat_composant_amiante is
        /// called.
        /// </summary>
        public C_Z_Amiante_Element_Diagnostic()
        {

        }
        #endregion

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = value; }
        }

        public string Ouvrages
        {
            get { return _Ouvrages; }
            set { _Ouvrages = value; }
        }

        public string Partie_Inspectee
        {
            get { return _Partie_Inspectee; }
            set { _Partie_Inspectee = value; }
        }

        public string Sondage
        {
            get { return _Sondage; }
            set { _Sondage = value; }
        }
        public string Nbr_Sondage
        {
            get { return _Nbr_Sondage; }
            set { _Nbr_Sondage = value; }
        }
        public string SurfaceMateriau
        {
            get { return _SurfaceMateriau; }
            set { _SurfaceMateriau = value; }
        }

        public string SurfaceMateriauUnite
        {
            get { return _SurfaceMateriauUnite; }
            set { _SurfaceMateriauUnite = value; }
        }

        public string SurfaceMateriauVolume
        {
            get { return _SurfaceMateriauVolume; }
            set { _SurfaceMateriauVolume = value; }
        }

        public string TonnageMateriau
        {
            get { return _TonnageMateriau; }
            set { _TonnageMateriau = value; }
        }

        public string TonnageMateriau_xml
        {
            get { return _TonnageMateriau_xml; }
            set { _TonnageMateriau_xml = value; }
        }

        public string SurfacePiece
        {
            get { return _SurfacePiece; }
            set { _SurfacePiece = value; }
        }

        public string SurfacePieceUnite
        {
            get { return _SurfacePieceUnite; }
            set { _SurfacePieceUnite = value; }
        }

        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }

        public string Zone
        {
            get { return _Zone; }
            set { _Zone = value; }
        }

        public string Croquis
        {
            get { return _Croquis; }
            set { _Croquis = value; }
        }

        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }

        public string Id_Prelevement
        {
            get { return _Id_Prelevement; }
            set { _Id_Prelevement = value; }
        }

        public string Id_Prelevement_Int_txt
        {
            get { return _Id_Prelevement_Int_txt; }
            set { _Id_Prelevement_Int_txt = value; }
        }

        public string Resultats
        {
            get { return _Resultats; }
            set { _Resultats = value; }
        }

        public string Justification
        {
            get { return _Justification; }
            set { _Justification = value; }
        }

        public string Etat_Conservation
        {
            get { return _Etat_Conservation; }
            set { _Etat_Conservation = value; }
        }

        public string Commentaire_Etat_Degradation
        {
            get { return _Commentaire_Etat_Degradation; }
            set { _Commentaire_Etat_Degradation = value; }
        }

        public string Commentaire_Empoussierement
        {
            get { return _Commentaire_Empoussierement; }
            set { _Commentaire_Empoussierement = value; }
        }

        public string Infos_Sup
        {
            get { return _Infos_Sup; }
            set { _Infos_Sup = value; }
        }

        public string Commentaire_Etat_FCFP
        {
            get { return _Commentaire_Etat_FCFP; }
            set { _Commentaire_Etat_FCFP = value; }
        }

        public string Classe_amiante
        {
            get { return _Classe_amiante; }
            set { _Classe_amiante = value; }
        }

        public string Classe_Norme_NbrPrlvt
        {
            get { return _Classe_Norme_NbrPrlvt; }
            set { _Classe_Norme_NbrPrlvt = value; }
        }

        public string Detail_loc
        {
            get { return _Detail_loc; }
            set { _Detail_loc = value; }
        }
        public string Reperage_reglementaire
        {
            get { return _Reperage_reglementaire; }
            set { _Reperage_reglementaire = value; }
        }

        public string Reperage_Continue
        {
            get { return _Reperage_Continue; }
            set { _Reperage_Continue = value; }
        }

        public string Reperage_Discontinue
        {
            get { return _Reperage_Discontinue; }
            set { _Reperage_Discontinue = value; }
        }

        public string Reperage_Unique
        {
            get { return _Reperage_Unique; }
            set { _Reperage_Unique = value; }
        }

        public string Reperage_reglementaire_detail
        {
            get { return _Reperage_reglementaire_detail; }
            set { _Reperage_reglementaire_detail = value; }
        }

        public string Reperage_2
        {
            get { return _Reperage_2; }
            set { _Reperage_2 = value; }
        }

        public string Reperage_3
        {
            get { return _Reperage_3; }
            set { _Reperage_3 = value; }
        }

        public string num_prelevement
        {
            get { return _num_prelevement; }
            set { _num_prelevement = value; }
        }

        public string ListeCSP_amiante
        {
            get { return _ListeCSP_amiante; }
            set { _ListeCSP_amiante = value; }
        }

        //-----------------------------------for cxp-------------------------------//

        public string ClefComposant_Materiaux_Qui_le_remplace
        {
            // The key of another record that this record's material links to. Materiau_Antecedant
            // compares this value against the current record's ClefComposant.
            get { return _ClefComposant_Materiaux_Qui_le_remplace; }
            set { _ClefComposant_Materiaux_Qui_le_remplace = value; }
        }

        public string Date_Materiau
        {
            // Kept as raw text, so no date format is enforced here.
            get { return _Date_Materiau; }
            set { _Date_Materiau = value; }
        }

        public string Dossier_Materiau
        {
            get { return _Dossier_Materiau; }
            set { _Dossier_Materiau = value; }
        }

        public C_Z_Amiante_Element_Diagnostic Materiau_Antecedant(List<C_Z_Amiante_Element_Diagnostic> Liste_des_materiaux)
        {
            // Stays null when no match is found, which is what the caller receives for an empty
            // list.
            C_Z_Amiante_Element_Diagnostic mat_retour = null;

            // A linear scan in list order; a null list throws when enumeration starts.
            foreach (C_Z_Amiante_Element_Diagnostic mat in Liste_des_materiaux)
            {
                // String == compares values ordinally. If both keys are null they count as equal,
                // so a record with a null ClefComposant matches the first material whose link key
                // is also null. The record itself can match if it is in the list and its link key
                // equals its own key.
                if (mat._ClefComposant_Materiaux_Qui_le_remplace == _ClefComposant)
                {
                    mat_retour = mat;
                    // Returns on the first match, so with duplicate links the earliest record in
                    // the list wins.
                    return mat_retour;
                }
            }

            // Reached only when no record in the list points at this one.
            return mat_retour;
        }

        /// <summary>
        /// 1 =Materiau Meme
        /// 2 =Materiau Different
        /// 3 =Materiau N'existe pas
        /// </summary>
        public int Resultat_composant_amiante()
        {                  
            // IndexOf(string) is a case-sensitive, culture-aware substring search; a null
            // Resultats throws NullReferenceException. For example, "materiau" in lower case is
            // not found, so the method falls through to 3.
            if (Resultats.IndexOf( "Materiau") != -1)
            {
                // The "Non" check runs only after "Materiau" has been found. It matches the
                // substring anywhere in the text, including inside a longer word.
                if (Resultats.IndexOf("Non") != -1)
                {
                    // Example: Resultats = "Materiau Non" contains both substrings and gives 1.
                    return 1;
                }
                // Example: Resultats = "Materiau Oui" contains "Materiau" but not "Non" and gives
                // 2.
                return 2;
            }
            // Any text without "Materiau", including an empty string, gives 3.
            return 3;
        }
        //-----------------------------------------------------------------------//
    }
}
