/*
 * Holds one set of ventilation inputs as strings, each behind a plain get/set property, plus a
 * copy constructor that duplicates an existing instance. Flags such as presence_cheminee or
 * Chk_collectif and number-like values such as TxtSurface, Q4paConv, PVent or Annee_Installation
 * are all stored as text, so the code that reads them must do any parsing. The copy constructor
 * reads each public property of the source and writes the matching private field directly. Because
 * strings are immutable, the copy and the source can be changed separately afterwards without
 * affecting each other.
 */
namespace Torlavo.Virtualisation
{
    public class C_DPE2020_Ventilation_Details
    {
        string _verif_icone;
        public string verif_icone { get => _verif_icone; set => _verif_icone = value; }

        string _Cmb_libelle_composant;

        public string Cmb_libelle_composant { get => _Cmb_libelle_composant; set => _Cmb_libelle_composant = value; }

        string _Check_libelle_composant;

        public string Check_libelle_composant { get => _Check_libelle_composant; set => _Check_libelle_composant = value; }

        string _plusieurs_facades_exposees;

        public string plusieurs_facades_exposees { get => _plusieurs_facades_exposees; set => _plusieurs_facades_exposees = value; }

        string _enveloppe_isoles;
        public string enveloppe_isoles { get => _enveloppe_isoles; set => _enveloppe_isoles = value; }

        /// <summary>
        /// Stored as a string, not a bool, so what counts as "yes" is decided wherever this value
        /// is interpreted.
        /// </summary>
        string _utiliser_date_installation_ventilation_pour_la_permeabilite;

        public string utiliser_date_installation_ventilation_pour_la_permeabilite { get => _utiliser_date_installation_ventilation_pour_la_permeabilite; set => _utiliser_date_installation_ventilation_pour_la_permeabilite = value; }

        string _batiment_ancien_inertie_lourde;

        public string batiment_ancien_inertie_lourde { get => _batiment_ancien_inertie_lourde; set => _batiment_ancien_inertie_lourde = value; }

        string _logement_traversant;

        public string logement_traversant { get => _logement_traversant; set => _logement_traversant = value; }

        /// <summary>
        /// The Cmb_Ventillation_ values form a group, and the copy constructor copies them
        /// together. Nothing here checks that they agree with one another.
        /// </summary>
        string _Cmb_Ventillation_id_donnee;

        public string Cmb_Ventillation_id_donnee { get => _Cmb_Ventillation_id_donnee; set => _Cmb_Ventillation_id_donnee = value; }

        string _Cmb_Ventillation_bdd_nom;

        public string Cmb_Ventillation_bdd_nom { get => _Cmb_Ventillation_bdd_nom; set => _Cmb_Ventillation_bdd_nom = value; }

        /// <summary>
        /// This and Q4paConv below are two separate fields. Setting one never changes the other.
        /// </summary>
        string _Cmb_Ventillation_bdd_Q4paConv;

        public string Cmb_Ventillation_bdd_Q4paConv { get => _Cmb_Ventillation_bdd_Q4paConv; set => _Cmb_Ventillation_bdd_Q4paConv = value; }

        string _Cmb_Ventillation_energie;

        public string Cmb_Ventillation_energie { get => _Cmb_Ventillation_energie; set => _Cmb_Ventillation_energie = value; }

        string _TxtSurface;

        public string TxtSurface { get => _TxtSurface; set => _TxtSurface = value; }

        /// <summary>
        /// Kept apart from Cmb_Ventillation_bdd_Q4paConv; this class does not choose between the
        /// two values.
        /// </summary>
        string _Q4paConv;

        public string Q4paConv { get => _Q4paConv; set => _Q4paConv = value; }

        string _EtudeThermique_QvInf;

        public string EtudeThermique_QvInf { get => _EtudeThermique_QvInf; set => _EtudeThermique_QvInf = value; }

        string _PVent;
        public string PVent { get => _PVent; set => _PVent = value; }

        /// <summary>
        /// Annee_Installation and Annee_Installation_estimee are both kept, and nothing here picks
        /// one over the other or fills one from the other.
        /// </summary>
        string _Annee_Installation;

        public string Annee_Installation { get => _Annee_Installation; set => _Annee_Installation = value; }

        string _Annee_Installation_estimee;

        public string Annee_Installation_estimee { get => _Annee_Installation_estimee; set => _Annee_Installation_estimee = value; }


        string _presence_cheminee;

        public string presence_cheminee { get => _presence_cheminee; set => _presence_cheminee = value; }

        string _chemin_sans_trappe;

        public string chemin_sans_trappe { get => _chemin_sans_trappe; set => _chemin_sans_trappe = value; }

        string _presence_braseurs_d_aire_fixes;

        public string presence_braseurs_d_aire_fixes { get => _presence_braseurs_d_aire_fixes; set => _presence_braseurs_d_aire_fixes = value; }

        string _presence_ventilation_meca_sdb;

        public string presence_ventilation_meca_sdb { get => _presence_ventilation_meca_sdb; set => _presence_ventilation_meca_sdb = value; }

        string _presence_autres_syetemes_secondaires;

        public string presence_autres_syetemes_secondaires { get => _presence_autres_syetemes_secondaires; set => _presence_autres_syetemes_secondaires = value; }

        string _Chk_collectif;

        public string Chk_collectif { get => _Chk_collectif; set => _Chk_collectif = value; }

        /// <summary>
        /// The enum_ values are held as text, so no range or format is enforced when they are
        /// assigned.
        /// </summary>
        string _enum_derogation_ventilation_id;

        public string enum_derogation_ventilation_id { get => _enum_derogation_ventilation_id; set => _enum_derogation_ventilation_id = value; }

        string _enum_derogation_ventilation_details;

        public string enum_derogation_ventilation_details { get => _enum_derogation_ventilation_details; set => _enum_derogation_ventilation_details = value; }

        string _enum_etat_ventilation_id;

        public string enum_etat_ventilation_id { get => _enum_etat_ventilation_id; set => _enum_etat_ventilation_id = value; }

        /// <summary>
        /// Leaves every field null, which is also what a copy of a fresh instance will hold.
        /// </summary>
        public C_DPE2020_Ventilation_Details()
        {
        }

        /// <summary>
        /// Copies all 28 backing fields from _class. A null _class throws at the first property
        /// read, before any field is written. When a field is added, it must also be copied here,
        /// or copies will leave it null.
        /// </summary>
        public C_DPE2020_Ventilation_Details(C_DPE2020_Ventilation_Details _class)
        {


            _verif_icone = _class.verif_icone;
            _Cmb_libelle_composant = _class.Cmb_libelle_composant;

            _Check_libelle_composant = _class.Check_libelle_composant;

            _plusieurs_facades_exposees = _class.plusieurs_facades_exposees;

            _enveloppe_isoles = _class.enveloppe_isoles;

            _utiliser_date_installation_ventilation_pour_la_permeabilite = _class.utiliser_date_installation_ventilation_pour_la_permeabilite;

            _batiment_ancien_inertie_lourde = _class.batiment_ancien_inertie_lourde;

            _logement_traversant = _class.logement_traversant;

            _Cmb_Ventillation_id_donnee = _class.Cmb_Ventillation_id_donnee;

            _Cmb_Ventillation_bdd_nom = _class.Cmb_Ventillation_bdd_nom;

            _Cmb_Ventillation_bdd_Q4paConv = _class.Cmb_Ventillation_bdd_Q4paConv;

            _Cmb_Ventillation_energie = _class.Cmb_Ventillation_energie;

            _TxtSurface = _class.TxtSurface;

            _Q4paConv = _class.Q4paConv;

            _EtudeThermique_QvInf = _class.EtudeThermique_QvInf;

            _PVent = _class.PVent;

            _Annee_Installation = _class.Annee_Installation;


            _Annee_Installation_estimee = _class.Annee_Installation_estimee;


            _presence_cheminee = _class.presence_cheminee;

            _chemin_sans_trappe = _class.chemin_sans_trappe;

            _presence_braseurs_d_aire_fixes = _class.presence_braseurs_d_aire_fixes;

            _presence_ventilation_meca_sdb = _class.presence_ventilation_meca_sdb;

            _presence_autres_syetemes_secondaires = _class.presence_autres_syetemes_secondaires;

            _Chk_collectif = _class.Chk_collectif;

            _enum_derogation_ventilation_id = _class.enum_derogation_ventilation_id;

            _enum_derogation_ventilation_details = _class.enum_derogation_ventilation_details;

            _enum_etat_ventilation_id = _class.enum_etat_ventilation_id;

            // data_fiche_technique is declared below the constructor, but it is still copied, so
            // copies carry every field of the source.
            _data_fiche_technique = _class.data_fiche_technique;
        }


        /// <summary>
        /// This field sits after the constructors but is part of the copied state like the others.
        /// </summary>
        string _data_fiche_technique;
        public string data_fiche_technique { get => _data_fiche_technique; set => _data_fiche_technique = value; }
    }


}
