/*
 * Groups a large set of text values so they can be carried around as one object. Each value is
 * exposed by a public property whose getter returns, and whose setter replaces, its own private
 * string field. Nothing here computes, validates or links values: a setter never touches any other
 * field. Keeping related values consistent, such as Cmb_Type_Chauffage and the fields sharing its
 * stem, is up to callers. Values start as null because there is no constructor, they can be
 * written and read in any order, and the class is usable only within its own assembly.
 */
using System.Windows.Forms;


namespace Torlavo.mDPE
{
    /// <summary>
    /// Holding one instance in two places shares it. The class offers no copy or clone method, so a
    /// separate snapshot needs a new object with each property copied across by hand.
    /// </summary>
    class C_Ecs_Details
    {
        /// <summary>
        /// Each field is a string, so any flag, year, count or amount kept here is held as text
        /// that the reader must parse. Null and empty text are both possible and come back exactly
        /// as set.
        /// </summary>
        private string _verif_icone;
        private string _TxtSurface;
        private string _Cmb_Type_Chauffage;
        /// <summary>
        /// These Cmb_Type_Chauffage_ fields share a stem with Cmb_Type_Chauffage but are stored on
        /// their own. Changing Cmb_Type_Chauffage leaves them holding whatever was set last, so a
        /// caller that changes one must set the others in the same step, or readers will see a mix
        /// of old and new values.
        /// </summary>
        private string _Cmb_Type_Chauffage_nom_donnee;
        private string _Cmb_Type_Chauffage_clef_code_composant;
        private string _Cmb_Type_Chauffage_Ameliorer_lien;
        private string _Cmb_Type_Chauffage_Ameliorer_lien_ecs;
        private string _Cmb_Type_Chauffage_Ameliorer_par;
        private string _Cmb_Type_Chauffage_Ameliorer_ref;
        private string _Cmb_Type_Chauffage_energie;
        /// <summary>
        /// clef_code_composant is separate from Cmb_Type_Chauffage_clef_code_composant and
        /// Cmb_Abonnements_clef_code_composant. The three hold distinct values, and nothing copies
        /// one into another.
        /// </summary>
        private string _clef_code_composant;
        /// <summary>
        /// Cmb_annee_installation and annee_installation are two distinct fields, so writing one
        /// leaves the other unchanged.
        /// </summary>
        private string _Cmb_annee_installation;
        private string _chk_Chaudiere_murale;
        private string _Chk_collectif;
        private string _Chk_Comptage_individuel;
        private string _Chk_ventillateur;
        private string _annee_installation;
        /// <summary>
        /// The three chk_isole fields are independent strings. The class does not restrict which
        /// combinations of them are set together, so any rule linking them must be enforced by
        /// callers.
        /// </summary>
        private string _chk_isole;
        private string _chk_isole_ds_le_volume;
        private string _chk_isole_partie_Hors_Vchauffe;
        private string _Chk_veilleuse;
        private string _Chk_suface_auto;
        private string _ref_installation;
        private string _Chk_ballon_horizontal;
        private string _Cmb_Vs_Ballon;
        private string _Chk_solaire;
        private string _Chk_solaire_recent;
        private string _Chk_solaire_avc_chauffage;
        private string _Txt_nb_appartemant;
        /// <summary>
        /// Chk_Hors_Vol_hab and the two Chk_Vol_hab_alim fields are stored separately. Setting one
        /// does not clear or adjust the others, so several can hold values at once.
        /// </summary>
        private string _Chk_Hors_Vol_hab;
        private string _Chk_Vol_hab_alim_non_contigue;
        private string _Chk_Vol_hab_alim_contigue;
        private string _Chk_ballon_recommande;
        private string _Reco_possible;
        private string _Cmb_nom_composant;
        private string _Cmb_libelle_composant;
        private string _Check_libelle_composant;
        private string _Cmb_COP_fabricant;
        private string _Chk_Pn_manuel;
        private string _Cmb_rendement;
        private string _Cmb_Pn;
        /// <summary>
        /// The three Cmb_Reseau_de_chaleur fields are independent. Updating the selection does not
        /// refresh its _nom_donnee or _valeur companions.
        /// </summary>
        private string _Cmb_Reseau_de_chaleur;
        private string _Cmb_Reseau_de_chaleur_nom_donnee;
        private string _Cmb_Reseau_de_chaleur_valeur;
        /// <summary>
        /// Resultat_Calcul is only stored here; the class never computes it. It holds whatever a
        /// caller last assigned, or null, and it stays unchanged when other fields change
        /// afterwards.
        /// </summary>
        private string _Resultat_Calcul;
        private string _Chk_systeme_independant;
        private string _Chk_systeme_releve_appoint;
        private string _Cmb_Abonnements_clef_code_composant;
        private string _Zones_homogenes_alimentees;
        private string _Check_Txt_Descriptif_Manuel;
        private string _Txt_Descriptif_ADEME;
        private string _TxtSurface_Copro;
        private string _F_solaire;

        /// <summary>
        /// Every getter returns its field as stored, and every setter overwrites it unconditionally
        /// without raising any notification. Code that read an earlier value is therefore not told
        /// of later updates.
        /// </summary>
        public string verif_icone
        {
            get { return _verif_icone; }
            set { _verif_icone = value; }
        }


        public string TxtSurface
        {
            get { return _TxtSurface; }
            set { _TxtSurface = value; }
        }
        public string Cmb_Type_Chauffage
        {
            get { return _Cmb_Type_Chauffage; }
            set { _Cmb_Type_Chauffage = value; }
        }
        public string Cmb_Type_Chauffage_nom_donnee
        {
            get { return _Cmb_Type_Chauffage_nom_donnee; }
            set { _Cmb_Type_Chauffage_nom_donnee = value; }
        }
        public string Cmb_Type_Chauffage_clef_code_composant
        {
            get { return _Cmb_Type_Chauffage_clef_code_composant; }
            set { _Cmb_Type_Chauffage_clef_code_composant = value; }
        }
        public string Cmb_Type_Chauffage_Ameliorer_lien
        {
            get { return _Cmb_Type_Chauffage_Ameliorer_lien; }
            set { _Cmb_Type_Chauffage_Ameliorer_lien = value; }
        }
        public string Cmb_Type_Chauffage_Ameliorer_lien_ecs
        {
            get { return _Cmb_Type_Chauffage_Ameliorer_lien_ecs; }
            set { _Cmb_Type_Chauffage_Ameliorer_lien_ecs = value; }
        }
        public string Cmb_Type_Chauffage_Ameliorer_par
        {
            get { return _Cmb_Type_Chauffage_Ameliorer_par; }
            set { _Cmb_Type_Chauffage_Ameliorer_par = value; }
        }
        public string Cmb_Type_Chauffage_Ameliorer_ref
        {
            get { return _Cmb_Type_Chauffage_Ameliorer_ref; }
            set { _Cmb_Type_Chauffage_Ameliorer_ref = value; }
        }
        public string Cmb_Type_Chauffage_energie
        {
            get { return _Cmb_Type_Chauffage_energie; }
            set { _Cmb_Type_Chauffage_energie = value; }
        }
        public string clef_code_composant
        {
            get { return _clef_code_composant; }
            set { _clef_code_composant = value; }
        }
        public string Cmb_annee_installation
        {
            get { return _Cmb_annee_installation; }
            set { _Cmb_annee_installation = value; }
        }
        public string chk_Chaudiere_murale
        {
            get { return _chk_Chaudiere_murale; }
            set { _chk_Chaudiere_murale = value; }
        }
        public string Chk_collectif
        {
            get { return _Chk_collectif; }
            set { _Chk_collectif = value; }
        }
        public string Chk_Comptage_individuel
        {
            get { return _Chk_Comptage_individuel; }
            set { _Chk_Comptage_individuel = value; }
        }
        public string Chk_ventillateur
        {
            get { return _Chk_ventillateur ; }
            set { _Chk_ventillateur = value; }
        }
        /// <summary>
        /// This lower-case name is distinct from Cmb_annee_installation. Member names are
        /// case-sensitive, so callers must match this exact spelling.
        /// </summary>
        public string annee_installation
        {
            get { return _annee_installation; }
            set { _annee_installation = value; }
        }
        public string chk_isole
        {
            get { return _chk_isole; }
            set { _chk_isole = value; }
        }
        public string chk_isole_ds_le_volume
        {
            get { return _chk_isole_ds_le_volume; }
            set { _chk_isole_ds_le_volume = value; }
        }
        public string chk_isole_partie_Hors_Vchauffe
        {
            get { return _chk_isole_partie_Hors_Vchauffe; }
            set { _chk_isole_partie_Hors_Vchauffe = value; }
        }
        public string Chk_veilleuse
        {
            get { return _Chk_veilleuse; }
            set { _Chk_veilleuse = value; }
        }
        public string Chk_suface_auto
        {
            get { return _Chk_suface_auto; }
            set { _Chk_suface_auto = value; }
        }
        public string ref_installation
        {
            get { return _ref_installation; }
            set { _ref_installation = value; }
        }
        public string Chk_ballon_horizontal
        {
            get { return _Chk_ballon_horizontal; }
            set { _Chk_ballon_horizontal = value; }
        }
        public string Cmb_Vs_Ballon
        {
            get { return _Cmb_Vs_Ballon; }
            set { _Cmb_Vs_Ballon = value; }
        }
        public string Chk_solaire
        {
            get { return _Chk_solaire; }
            set { _Chk_solaire = value; }
        }
        public string Chk_solaire_recent
        {
            get { return _Chk_solaire_recent; }
            set { _Chk_solaire_recent = value; }
        }
        public string Chk_solaire_avc_chauffage
        {
            get { return _Chk_solaire_avc_chauffage; }
            set { _Chk_solaire_avc_chauffage = value; }
        }
        public string Txt_nb_appartemant
        {
            get { return _Txt_nb_appartemant; }
            set { _Txt_nb_appartemant = value; }
        }
        public string Chk_Hors_Vol_hab
        {
            get { return _Chk_Hors_Vol_hab; }
            set { _Chk_Hors_Vol_hab = value; }
        }
        public string Chk_Vol_hab_alim_non_contigue
        {
            get { return _Chk_Vol_hab_alim_non_contigue; }
            set { _Chk_Vol_hab_alim_non_contigue = value; }
        }
        public string Chk_Vol_hab_alim_contigue
        {
            get { return _Chk_Vol_hab_alim_contigue; }
            set { _Chk_Vol_hab_alim_contigue = value; }
        }
        public string Chk_ballon_recommande
        {
            get { return _Chk_ballon_recommande; }
            set { _Chk_ballon_recommande = value; }
        }
        public string Reco_possible
        {
            get { return _Reco_possible; }
            set { _Reco_possible = value; }
        }
        public string Cmb_nom_composant
        {
            get { return _Cmb_nom_composant; }
            set { _Cmb_nom_composant = value; }
        }
        public string Cmb_libelle_composant
        {
            get { return _Cmb_libelle_composant; }
            set { _Cmb_libelle_composant = value; }
        }
        public string Check_libelle_composant
        {
            get { return _Check_libelle_composant; }
            set { _Check_libelle_composant = value; }
        }
        public string Cmb_COP_fabricant
        {
            get { return _Cmb_COP_fabricant; }
            set { _Cmb_COP_fabricant = value; }
        }
        public string Chk_Pn_manuel
        {
            get { return _Chk_Pn_manuel; }
            set { _Chk_Pn_manuel = value; }
        }
        public string Cmb_rendement
        {
            get { return _Cmb_rendement; }
            set { _Cmb_rendement = value; }
        }
        public string Cmb_Pn
        {
            get { return _Cmb_Pn; }
            set { _Cmb_Pn = value; }
        }
        public string Cmb_Reseau_de_chaleur
        {
            get { return _Cmb_Reseau_de_chaleur; }
            set { _Cmb_Reseau_de_chaleur = value; }
        }
        public string Cmb_Reseau_de_chaleur_nom_donnee
        {
            get { return _Cmb_Reseau_de_chaleur_nom_donnee; }
            set { _Cmb_Reseau_de_chaleur_nom_donnee = value; }
        }
        public string Cmb_Reseau_de_chaleur_valeur
        {
            get { return _Cmb_Reseau_de_chaleur_valeur; }
            set { _Cmb_Reseau_de_chaleur_valeur = value; }
        }
        public string Resultat_Calcul
        {
            get { return _Resultat_Calcul; }
            set { _Resultat_Calcul = value; }
        }
        public string Chk_systeme_independant
        {
            get { return _Chk_systeme_independant; }
            set { _Chk_systeme_independant = value; }
        }


        public string Chk_systeme_releve_appoint
        {
            get { return _Chk_systeme_releve_appoint; }
            set { _Chk_systeme_releve_appoint = value; }
        }

        public string Cmb_Abonnements_clef_code_composant
        {
            get { return _Cmb_Abonnements_clef_code_composant; }
            set { _Cmb_Abonnements_clef_code_composant = value; }
        }

        public string Zones_homogenes_alimentees
        {
            get { return _Zones_homogenes_alimentees; }
            set { _Zones_homogenes_alimentees = value; }
        }
        /// <summary>
        /// Check_Txt_Descriptif_Manuel and Txt_Descriptif_ADEME are separate strings, and setting
        /// one has no effect on the other.
        /// </summary>
        public string Check_Txt_Descriptif_Manuel
        {
            get { return _Check_Txt_Descriptif_Manuel; }
            set { _Check_Txt_Descriptif_Manuel = value; }
        }
        public string Txt_Descriptif_ADEME
        {
            get { return _Txt_Descriptif_ADEME; }
            set { _Txt_Descriptif_ADEME = value; }
        }
        /// <summary>
        /// TxtSurface_Copro is kept apart from TxtSurface, and the class derives neither one from
        /// the other.
        /// </summary>
        public string TxtSurface_Copro
        {
            get { return _TxtSurface_Copro; }
            set { _TxtSurface_Copro = value; }
        }
        /// <summary>
        /// F_solaire is stored, not derived. The class does not compute it from Chk_solaire or the
        /// related solar fields, so it keeps its last assigned value whatever they hold.
        /// </summary>
        public string F_solaire
        {
            get { return _F_solaire; }
            set { _F_solaire = value; }
        }
    }
}
