/*
 * Holds one record made only of string properties, each backed by a private field with a plain
 * getter and setter, plus one static helper that puts a list of such records in order by
 * id_classement_champs. No setter checks, converts or links its value to any other field, so
 * properties can be set in any order and each stays null until assigned. Instances share no state.
 * The sort helper builds a new list and points the caller's variable at it, leaving the old list
 * object as it was.
 */
using System.Collections.Generic;
using System.Linq;
using System.Resources;
using System.Windows.Forms;

namespace Torlavo.Virtualisation 

{
    /// <summary>
    /// Every property in this class is a string, including the ones whose names suggest counts or
    /// yes/no answers, so any parsing or checking of these values is left to the code that reads
    /// them.
    /// </summary>
    public class C_Z_Control_Elec_General_HT

    {
        

        //id_classement_champs

        private string _id_classement_champs;
        /// <summary>
        /// This value is the sort key used by Trier_id_classement_champs. It is compared as text,
        /// not as a number, so "10" sorts before "9" because the character '1' comes before '9'.
        /// Padding numbers to the same width, such as "09" and "10", keeps text order and number
        /// order the same.
        /// </summary>
        public  string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }
        /// <summary>
        /// The parameter is passed by ref because the method builds a new list and assigns it back.
        /// Without ref, the caller would keep the unsorted list. Any other variable that still
        /// refers to the old list sees the old order. A null list makes OrderBy throw
        /// ArgumentNullException, and a null element throws NullReferenceException when its key is
        /// read.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_General_HT>_liste)
        {
            // OrderBy without a comparer uses the default string comparer of the current culture,
            // and null keys sort before all other keys. The sort is stable, so keys "B", "A", "B"
            // give "A" first, then the two "B" records in the order they had before. Nothing is
            // sorted yet at this point, because OrderBy is deferred.
            var _tri = _liste.OrderBy(t => t.id_classement_champs);
            // ToList runs the deferred sort and builds the new list. An empty input gives a new
            // empty list, not the same object.
            _liste = _tri.ToList();
        }

        //ClefComposant

        private string _ClefComposant;
        /// <summary>
        /// Stored as given. Nothing here checks that two records have different values, so
        /// duplicate keys are allowed.
        /// </summary>
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        //SansObjet

        private string _SansObjet;
        /// <summary>
        /// Free text with no fixed set of allowed values. Empty strings, null and any wording are
        /// all accepted.
        /// </summary>
        public string SansObjet
        {
            get { return _SansObjet; }
            set { _SansObjet = value; }
        }

        //TransformateurSansObjet

        private string _TransformateurSansObjet;
        /// <summary>
        /// Kept separately from SansObjet, and setting one leaves the other unchanged.
        /// </summary>
        public string TransformateurSansObjet
        {
            get { return _TransformateurSansObjet; }
            set { _TransformateurSansObjet = value; }
        }


        //Accessibilite

        private string _Accessibilite;
        public string Accessibilite
        {
            get { return _Accessibilite; }
            set { _Accessibilite = value; }
        }

        //Zone

        private string _Zone;
        public string Zone
        {
            get { return _Zone; }
            set { _Zone = value; }
        }

        //Designation

        private string _Designation;
        public string Designation
        {
            get { return _Designation; }
            set { _Designation = value; }
        }

        //MiseEnService

        private string _MiseEnService;
        public string MiseEnService
        {
            get { return _MiseEnService; }
            set { _MiseEnService = value; }
        }

        //Emplacement

        private string _Emplacement;
        public string Emplacement
        {
            get { return _Emplacement; }
            set { _Emplacement = value; }
        }

        //CaracteristiquesLocaux

        private string _CaracteristiquesLocaux;
        public string CaracteristiquesLocaux
        {
            get { return _CaracteristiquesLocaux; }
            set { _CaracteristiquesLocaux = value; }
        }

        //TypeMateriel

        private string _TypeMateriel;
        public string TypeMateriel
        {
            get { return _TypeMateriel; }
            set { _TypeMateriel = value; }
        }

        //Cellules_CellulesComptages

        private string _Cellules_CellulesComptages;
        /// <summary>
        /// Like every other property, this holds text. No boolean form is enforced, so callers must
        /// agree on the values they write and read.
        /// </summary>
        public string Cellules_CellulesComptages
        {
            get { return _Cellules_CellulesComptages; }
            set { _Cellules_CellulesComptages = value; }
        }

        //Cellules_NbCellulesComptages

        private string _Cellules_NbCellulesComptages;
        /// <summary>
        /// Holds a count as a string. The setter accepts "abc", an empty string or null as readily
        /// as "3", and two counts compared as strings follow text order, so "12" comes before "3".
        /// </summary>
        public string Cellules_NbCellulesComptages
        {
            get { return _Cellules_NbCellulesComptages; }
            set { _Cellules_NbCellulesComptages = value; }
        }

        //Cellules_TypeCellulesComptages

        private string _Cellules_TypeCellulesComptages;
        public string Cellules_TypeCellulesComptages
        {
            get { return _Cellules_TypeCellulesComptages; }
            set { _Cellules_TypeCellulesComptages = value; }
        }


        //Cellules_UneCelluleComptage

        private string _Cellules_UneCelluleComptage;
        public string Cellules_UneCelluleComptage
        {
            get { return _Cellules_UneCelluleComptage; }
            set { _Cellules_UneCelluleComptage = value; }
        }

        //Cellules_NbCellulesDisjoncteur

        private string _Cellules_NbCellulesDisjoncteur;
        /// <summary>
        /// Another count kept as text with no digit check. The same text-order caution as the other
        /// Nb properties applies.
        /// </summary>
        public string Cellules_NbCellulesDisjoncteur
        {
            get { return _Cellules_NbCellulesDisjoncteur; }
            set { _Cellules_NbCellulesDisjoncteur = value; }
        }

        //Cellules_CellulesInterrupteurs

        private string _Cellules_CellulesInterrupteurs;
        public string Cellules_CellulesInterrupteurs
        {
            get { return _Cellules_CellulesInterrupteurs; }
            set { _Cellules_CellulesInterrupteurs = value; }
        }

        //Cellules_NbCellulesInterrupteurs

        private string _Cellules_NbCellulesInterrupteurs;
        public string Cellules_NbCellulesInterrupteurs
        {
            get { return _Cellules_NbCellulesInterrupteurs; }
            set { _Cellules_NbCellulesInterrupteurs = value; }
        }

        //Cellules_NbCellulesDeparts

        private string _Cellules_NbCellulesDeparts;
        public string Cellules_NbCellulesDeparts
        {
            get { return _Cellules_NbCellulesDeparts; }
            set { _Cellules_NbCellulesDeparts = value; }
        }

        //Cellules_CellulesAutres

        private string _Cellules_CellulesAutres;
        /// <summary>
        /// The flag and its _Detail companion are separate fields. Clearing this one does not empty
        /// Cellules_CellulesAutres_Detail, so stale detail text can remain.
        /// </summary>
        public string Cellules_CellulesAutres
        {
            get { return _Cellules_CellulesAutres; }
            set { _Cellules_CellulesAutres = value; }
        }

        //Cellules_CellulesAutres_Detail

        private string _Cellules_CellulesAutres_Detail;
        public string Cellules_CellulesAutres_Detail
        {
            get { return _Cellules_CellulesAutres_Detail; }
            set { _Cellules_CellulesAutres_Detail = value; }
        }

        //Origine_ReseauPublic

        private string _Origine_ReseauPublic;
        /// <summary>
        /// Each Origine_ property has its own _Mesure companion. The two are stored independently,
        /// and nothing keeps them consistent with each other.
        /// </summary>
        public string Origine_ReseauPublic
        {
            get { return _Origine_ReseauPublic; }
            set { _Origine_ReseauPublic = value; }
        }

        //Origine_ReseauPublic_Mesure

        private string _Origine_ReseauPublic_Mesure;
        public string Origine_ReseauPublic_Mesure
        {
            get { return _Origine_ReseauPublic_Mesure; }
            set { _Origine_ReseauPublic_Mesure = value; }
        }


      

        //Origine_ReseauInterne

        private string _Origine_ReseauInterne;
        /// <summary>
        /// Same pairing as Origine_ReseauPublic, with Origine_ReseauInterne_Mesure as its separate
        /// companion field.
        /// </summary>
        public string Origine_ReseauInterne
        {
            get { return _Origine_ReseauInterne; }
            set { _Origine_ReseauInterne = value; }
        }

        //Origine_ReseauInterne_Mesure

        private string _Origine_ReseauInterne_Mesure;
        public string Origine_ReseauInterne_Mesure
        {
            get { return _Origine_ReseauInterne_Mesure; }
            set { _Origine_ReseauInterne_Mesure = value; }
        }

        //Origine_Distribution

        private string _Origine_Distribution;
        /// <summary>
        /// Third origin value in the same pattern, paired with Origine_Distribution_Mesure and
        /// equally unchecked.
        /// </summary>
        public string Origine_Distribution
        {
            get { return _Origine_Distribution; }
            set { _Origine_Distribution = value; }
        }

        //Origine_Distribution_Mesure

        private string _Origine_Distribution_Mesure;
        public string Origine_Distribution_Mesure
        {
            get { return _Origine_Distribution_Mesure; }
            set { _Origine_Distribution_Mesure = value; }
        }

        //TypeComptage

        private string _TypeComptage;
        public string TypeComptage
        {
            get { return _TypeComptage; }
            set { _TypeComptage = value; }
        }

        //SchemaLiaisons

        private string _SchemaLiaisons;
        public string SchemaLiaisons
        {
            get { return _SchemaLiaisons; }
            set { _SchemaLiaisons = value; }
        }


        //DesignationPrise

         private string _DesignationPrise;
        public string DesignationPrise
        {
            get { return _DesignationPrise; }
            set { _DesignationPrise = value; }
        }

        //ConstitutionPrise

        private string _ConstitutionPrise;
        public string ConstitutionPrise
        {
            get { return _ConstitutionPrise; }
            set { _ConstitutionPrise = value; }
        }

        //DispositionsDanger

        private string _DispositionsDanger;

        public string DispositionsDanger
        {
            get { return _DispositionsDanger; }
            set { _DispositionsDanger = value; }
        }

        //ProtectionHomopolaire

        private string _ProtectionHomopolaire;
        public string ProtectionHomopolaire
        {
            get { return _ProtectionHomopolaire; }
            set { _ProtectionHomopolaire = value; }
        }

        //AffichagesConsignes 

        private string _AffichagesConsignes;
        public string AffichagesConsignes
        {
            get { return _AffichagesConsignes; }
            set { _AffichagesConsignes = value; }
        }


        //MaterielSecurite

        private string _MaterielSecurite;
        /// <summary>
        /// Stored apart from MaterielSecurite1 to MaterielSecurite6, and none of them is derived
        /// from the others.
        /// </summary>
        public string MaterielSecurite
        {
            get { return _MaterielSecurite; }
            set { _MaterielSecurite = value; }
        }

        //MaterielSecurite1

        private string _MaterielSecurite1;
        /// <summary>
        /// The numbered MaterielSecurite properties are six separate fields, not a collection. Code
        /// that walks them must name each one, and adding a seventh means adding another property.
        /// </summary>
        public string MaterielSecurite1
        {
            get { return _MaterielSecurite1; }
            set { _MaterielSecurite1 = value; }
        }

        //MaterielSecurite2

        private string _MaterielSecurite2;
        public string MaterielSecurite2
        {
            get { return _MaterielSecurite2; }
            set { _MaterielSecurite2 = value; }
        }

        //MaterielSecurite3

        private string _MaterielSecurite3;
        public string MaterielSecurite3
        {
            get { return _MaterielSecurite3; }
            set { _MaterielSecurite3 = value; }
        }

        //MaterielSecurite4

        private string _MaterielSecurite4;
        public string MaterielSecurite4
        {
            get { return _MaterielSecurite4; }
            set { _MaterielSecurite4 = value; }
        }

        //MaterielSecurite5

        private string _MaterielSecurite5;
        public string MaterielSecurite5
        {
            get { return _MaterielSecurite5; }
            set { _MaterielSecurite5 = value; }
        }

        //MaterielSecurite6

        private string _MaterielSecurite6;
        public string MaterielSecurite6
        {
            get { return _MaterielSecurite6; }
            set { _MaterielSecurite6 = value; }
        }

        //Verrouillages

        private string _Verrouillages;
        /// <summary>
        /// The general lock field and its _Acces, _Sectionneurs and _Autres sub-fields are stored
        /// independently. A value in a sub-field does not fill or clear this one.
        /// </summary>
        public string Verrouillages
        {
            get { return _Verrouillages; }
            set { _Verrouillages = value; }
        }

        //Verrouillages_Acces

        private string _Verrouillages_Acces;
        public string Verrouillages_Acces
        {
            get { return _Verrouillages_Acces; }
            set { _Verrouillages_Acces = value; }
        }

        //Verrouillages_Sectionneurs

        private string _Verrouillages_Sectionneurs;
        public string Verrouillages_Sectionneurs
        {
            get { return _Verrouillages_Sectionneurs; }
            set { _Verrouillages_Sectionneurs = value; }
        }


        //Verrouillages_Autres

        private string _Verrouillages_Autres;
        public string Verrouillages_Autres
        {
            get { return _Verrouillages_Autres; }
            set { _Verrouillages_Autres = value; }
        }

        //Verrouillages_Autres_Detail

        private string _Verrouillages_Autres_Detail;
        /// <summary>
        /// Detail text for Verrouillages_Autres. It keeps its value even when Verrouillages_Autres
        /// is changed or emptied.
        /// </summary>
        public string Verrouillages_Autres_Detail
        {
            get { return _Verrouillages_Autres_Detail; }
            set { _Verrouillages_Autres_Detail = value; }
        }

        //MiseATerre

        private string _MiseATerre;
        public string MiseATerre
        {
            get { return _MiseATerre; }
            set { _MiseATerre = value; }
        }

        //MiseATerre_Autres

        private string _MiseATerre_Autres;
        /// <summary>
        /// Companion text for MiseATerre, stored separately and not cleared when MiseATerre
        /// changes.
        /// </summary>
        public string MiseATerre_Autres
        {
            get { return _MiseATerre_Autres; }
            set { _MiseATerre_Autres = value; }
        }

        //Protection

        private string _Protection;
        public string Protection
        {
            get { return _Protection; }
            set { _Protection = value; }
        }


        //Protection_Autres

        private string _Protection_Autres;
        /// <summary>
        /// Companion text for Protection. It follows the same independent pattern as the other
        /// _Autres fields, with no link between the two values.
        /// </summary>
        public string Protection_Autres
        {
            get { return _Protection_Autres; }
            set { _Protection_Autres = value; }
        }


    }

}
