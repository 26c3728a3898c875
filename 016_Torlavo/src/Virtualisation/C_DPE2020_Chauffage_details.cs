/*
 * Holds the heating-system detail of one installation as nullable strings, plus six generator
 * objects and four emitter objects that each mirror a string field. Each mirrored pair moves data
 * one way per call: a _Save method writes the object's Json_Save output into its string, and a
 * _Load method passes that string back into the object through Json_Load. Nothing keeps a pair in
 * step on its own. A caller that edits an object must call its _Save before reading the string,
 * and one that assigns the string must call its _Load before reading the object. The one computed
 * member divides an apartment count by a sample count and returns zero when the sample count is
 * not positive.
 */
using Torlavo.MemoryMaped.Models.View;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every value is kept as text, including numbers and checkbox states. No member here parses,
    /// trims or validates what it is given, so any conversion happens in the code that reads and
    /// writes these properties.
    /// </summary>
    public class C_DPE2020_Chauffage_details
    {
        /// <summary>
        /// All backing fields start as null, so an instance that has never been filled returns
        /// null, not an empty string, from every string property.
        /// </summary>
        private string _verif_icone = null;
        private string _TxtSurface = null;
        private string _Cmb_Type_Chauffage = null;
        private string _Cmb_Type_Chauffage_nom_donnee = null;
        private string _Cmb_Type_Chauffage_Distribution = null;
        private string _Cmb_Type_Chauffage_Re = null;
        private string _Cmb_Type_Chauffage_Rr = null;
        private string _Cmb_Type_Chauffage_Rg = null;
        private string _Cmb_Type_Chauffage_energie = null;
        private string _Cmb_Type_Chauffage_Ameliorer_lien = null;
        private string _Cmb_Type_Chauffage_Ameliorer_par = null;
        private string _Cmb_Type_Chauffage_Ameliorer_ref = null;
        private string _ref_installation = null;
        private string _Chk_systeme_autres_emetteurs = null;
        private string _Chk_systeme_sous_generateur = null;
        private string _Chk_systeme_sous_generateur_sans_ordre_de_priorite = null;
        private string _chk_Chaudiere_murale = null;
        private string _Chk_collectif = null;
        private string _Chk_Comptage_individuel = null;
        private string _chk_aerolique = null;
        private string _Chk_Hors_Vol_hab = null;
        private string _chk_isole = null;
        private string _chk_isole_ds_le_volume = null;
        private string _chk_isole_partie_Hors_Vchauffe = null;
        private string _chk_T_BT = null;
        private string _chk_T_MT = null;
        private string _chk_T_HT = null;
        private string _Chk_solaire = null;
        private string _Chk_emetteur_plancher_plafond = null;
        private string _Chk_robthermostatique = null;
        private string _Cmb_Annee_emetteur = null;
        private string _Cmb_Pn = null;
        private string _Chk_veilleuse = null;
        private string _Chk_regulation_piece_par_piece = null;
        private string _Cmb_Programmateur = null;
        private string _Cmb_Programmateur_id = null;
        private string _chk_regulation_terminale = null;
        private string _Chk_emetteur_libele_manuel = null;
        private string _Txt_Cemetteur_libele = null;
        private string _Calcul_temperature = null;
        private string _Reco_possible = null;
        private string _Cmb_libelle_composant = null;
        private string _Check_libelle_composant = null;
        private string _Cmb_COP_fabricant = null;
        private string _Chk_Pn_manuel = null;
        private string _Cmb_nb_radiateurs = null;
        private string _Cmb_annee_installation = null;
        private string _annee_installation = null;
        private string _Chk_suface_auto = null;
        private string _clef_code_composant = null;
        private string _Cmb_Reseau_de_chaleur = null;
        private string _Cmb_Reseau_de_chaleur_nom_donnee = null;
        private string _Cmb_Reseau_de_chaleur_valeur = null;
        private string _Resultat_Calcul = null;
        private string _Cmb_Abonnements_clef_code_composant = null;
        private string _Txt_nb_niveaux = null;
        private string _Check_Txt_Descriptif_Manuel = null;
        private string _Txt_Descriptif_ADEME = null;
        private string _F_solaire = null;
        private string _enum_cfg_installation_ch_id = null;
        private string _TxtSommeSurfaceEmetteurs = null;

        /// <summary>
        /// Holds the serialized form of detail_gen1_Class. It stays null until detail_gen1_Save
        /// runs or a caller assigns detail_gen1.
        /// </summary>
        private string _detail_gen1 = null;
        /// <summary>
        /// Created along with the instance, so it is not null at the start. As a public field it
        /// can be replaced, and the Save and Load methods act on whatever instance the field holds
        /// at the time of the call.
        /// </summary>
        public C_DPE2020_Chauffage_details_Generateur detail_gen1_Class = new C_DPE2020_Chauffage_details_Generateur();

        /// <summary>
        /// The presence flag is stored apart from detail_gen2 and detail_gen2_Class, and neither
        /// Save nor Load reads it. A generator object can therefore carry data whatever the flag
        /// says.
        /// </summary>
        private string _Chk_Presence_generateur_2 = null;
        private string _detail_gen2 = null;
        public C_DPE2020_Chauffage_details_Generateur detail_gen2_Class = new C_DPE2020_Chauffage_details_Generateur();
        
        /// <summary>
        /// Generators 6Releve, 7Appoint, 8AptSdb and 9AptInd follow the same three-part pattern as
        /// generator 2: a presence flag, a serialized string and an object built with the instance.
        /// None of them links the flag to the other two.
        /// </summary>
        private string _Chk_Presence_generateur_6Releve = null;
        private string _detail_gen6Releve = null;
        public C_DPE2020_Chauffage_details_Generateur detail_gen6Releve_Class = new C_DPE2020_Chauffage_details_Generateur();

        private string _Chk_Presence_generateur_7Appoint = null;
        private string _detail_gen7Appoint = null;
        public C_DPE2020_Chauffage_details_Generateur detail_gen7Appoint_Class = new C_DPE2020_Chauffage_details_Generateur();

        private string _Chk_Presence_generateur_8AptSdb = null;
        private string _detail_gen8AptSdb = null;
        public C_DPE2020_Chauffage_details_Generateur detail_gen8AptSdb_Class = new C_DPE2020_Chauffage_details_Generateur();

        private string _Chk_Presence_generateur_9AptInd = null;
        private string _detail_gen9AptInd = null;
        public C_DPE2020_Chauffage_details_Generateur detail_gen9AptInd_Class = new C_DPE2020_Chauffage_details_Generateur();

        /// <summary>
        /// Emitter slots 1, 2, 3 and 9AptInd pair a serialized string with a
        /// C_DPE2020_Chauffage_details_Emeteur object. Unlike generators 2 and later, they have no
        /// presence flag of their own.
        /// </summary>
        private string _detail_emeteur1 = null;
        public C_DPE2020_Chauffage_details_Emeteur detail_emeteur1_Class = new C_DPE2020_Chauffage_details_Emeteur();

        private string _detail_emeteur2 = null;
        public C_DPE2020_Chauffage_details_Emeteur detail_emeteur2_Class = new C_DPE2020_Chauffage_details_Emeteur();

        private string _detail_emeteur3 = null;
        public C_DPE2020_Chauffage_details_Emeteur detail_emeteur3_Class = new C_DPE2020_Chauffage_details_Emeteur();

        private string _detail_emeteur9AptInd = null;
        public C_DPE2020_Chauffage_details_Emeteur detail_emeteur9AptInd_Class = new C_DPE2020_Chauffage_details_Emeteur();

        private string _Cmb_type_installation_id_donnee = null;
        private string _Cmb_type_installation_nom_donnee = null;

        /// <summary>
        /// Exposed publicly as Chk_cascade_priorite, a different name from this field.
        /// </summary>
        private string _cascade_priorite = null;
        
        /// <summary>
        /// The general, Gen9AptInd and Collectif programmer selections each keep a display value
        /// and a separate _id string. Both are plain setters, so nothing here keeps a display value
        /// and its id matching when one of them changes.
        /// </summary>
        private string _Cmb_Programmateur_Gen9AptInd = null;
        private string _Cmb_Programmateur_Gen9AptInd_id = null;
        private string _Cmb_Programmateur_Collectif = null;
        private string _Cmb_Programmateur_Collectif_id = null;

        /// <summary>
        /// The main system and the 9AptInd system each have their own intermittence id, and the two
        /// are stored independently.
        /// </summary>
        private string _enum_equipement_intermittence_id = null;
        private string _enum_equipement_intermittence_Gen9AptInd_id = null;


        /// <summary>
        /// The Cmb_Reseau_de_chaleur group keeps an identifier, a manual value, a kWh value and a
        /// calculation payload. Each is a separate string, and none is derived from
        /// Cmb_Reseau_de_chaleur_valeur.
        /// </summary>
        private string _Cmb_Reseau_de_chaleur_identifiant_reseau = null;
        private string _Cmb_Reseau_de_chaleur_valeur_manuel = null;
        private string _Cmb_Reseau_de_chaleur_valeur_kwh = null;
        private string _Cmb_Reseau_de_chaleur_data_calcul = null;

        private string _Txt_nb_niveaux_Gen9AptInd = null;


        /// <summary>
        /// Txt_Nb_Install_Identiques is stored as text.
        /// Txt_Nb_Install_Identiques_SI_Echantillon_chauffage does not write it, so a computed
        /// ratio has to be formatted and assigned by the caller.
        /// </summary>
        private string _Txt_Nb_Install_Identiques = null;
        private string _Echantillon_nb_systeme = null;
        private string _Echantillon_Nb_Appartements_moyen = null;
        private string _Echantillon_Ponderation_Surface_Appartements_moyen = null;




        /// <summary>
        /// Nothing in this class reads this flag, so the code that reads these values decides
        /// whether the _manuel values below take effect.
        /// </summary>
        private string _Chk_rendement_ERE_manuel = null;
        /// <summary>
        /// Rg values exist for all six generator slots, one for each generator object above.
        /// </summary>
        private string _Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel = null;
        private string _Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel = null;
        private string _Cmb_Rendement_ERE_Gen6Releve_Txt_Rg_manuel = null;
        private string _Cmb_Rendement_ERE_Gen7Appoint_Txt_Rg_manuel = null;
        private string _Cmb_Rendement_ERE_Gen8AptSdb_Txt_Rg_manuel = null;
        private string _Cmb_Rendement_ERE_Gen9AptInd_Txt_Rg_manuel = null;

        /// <summary>
        /// Rd values cover emitters 1 to 3 plus the 9AptInd slot, which here is named Gen9AptInd
        /// rather than Emet9.
        /// </summary>
        private string _Cmb_Rendement_ERE_Emet1_Txt_Rd_manuel = null;
        private string _Cmb_Rendement_ERE_Emet2_Txt_Rd_manuel = null;
        private string _Cmb_Rendement_ERE_Emet3_Txt_Rd_manuel = null;
        private string _Cmb_Rendement_ERE_Gen9AptInd_Txt_Rd_manuel = null;

        /// <summary>
        /// Rr and Re values each cover emitters 1 to 3, generators 7Appoint and 8AptSdb, and an
        /// Emet9 slot. Generators 1, 2 and 6Releve have no Rr or Re value.
        /// </summary>
        private string _Cmb_Rendement_ERE_Emet1_Txt_Rr_manuel = null;
        private string _Cmb_Rendement_ERE_Emet2_Txt_Rr_manuel = null;
        private string _Cmb_Rendement_ERE_Emet3_Txt_Rr_manuel = null;
        private string _Cmb_Rendement_ERE_Gen8AptSdb_Txt_Rr_manuel = null;
        private string _Cmb_Rendement_ERE_Gen7Appoint_Txt_Rr_manuel = null;
        private string _Cmb_Rendement_ERE_Emet9_Txt_Rr_manuel = null;

        private string _Cmb_Rendement_ERE_Emet1_Txt_Re_manuel = null;
        private string _Cmb_Rendement_ERE_Emet2_Txt_Re_manuel = null;
        private string _Cmb_Rendement_ERE_Emet3_Txt_Re_manuel = null;
        private string _Cmb_Rendement_ERE_Gen7Appoint_Txt_Re_manuel = null;
        private string _Cmb_Rendement_ERE_Gen8AptSdb_Txt_Re_manuel = null;
        private string _Cmb_Rendement_ERE_Emet9_Txt_Re_manuel = null;

        private string _data_fiche_technique = null;

        /// <summary>
        /// Each property is a plain pass-through. The getter returns the field as stored and the
        /// setter overwrites it, with no change notification and no validation.
        /// </summary>
        public string verif_icone { get { return _verif_icone; } set { this._verif_icone = value; } }
        public string enum_cfg_installation_ch_id { get { return _enum_cfg_installation_ch_id; } set { this._enum_cfg_installation_ch_id = value; } }
        public string TxtSurface { get { return _TxtSurface; } set { this._TxtSurface = value; } }
        public string TxtSommeSurfaceEmetteurs { get { return _TxtSommeSurfaceEmetteurs; } set { this._TxtSommeSurfaceEmetteurs = value; } }


        /// <summary>
        /// Assigning this string does not update detail_gen1_Class. Call detail_gen1_Load
        /// afterwards so that the object reflects the new text.
        /// </summary>
        public string detail_gen1 { get { return _detail_gen1; } set { this._detail_gen1 = value; } }
        /// <summary>
        /// Snapshot step: replaces detail_gen1 with the current serialized state of
        /// detail_gen1_Class. Whatever string was there before is discarded, including one assigned
        /// directly and never loaded.
        /// </summary>
        public void detail_gen1_Save()
        {
            this._detail_gen1 = this.detail_gen1_Class.Json_Save();
        }
        /// <summary>
        /// Restore step: hands the stored string to detail_gen1_Class. Calling it before
        /// detail_gen1 has been set or saved passes null to Json_Load.
        /// </summary>
        public void detail_gen1_Load()
        {
            this.detail_gen1_Class.Json_Load(this._detail_gen1);
        }

        /// <summary>
        /// Only a flag: setting it neither creates nor clears anything in detail_gen2_Class.
        /// </summary>
        public string Chk_Presence_generateur_2 { get { return _Chk_Presence_generateur_2; } set { this._Chk_Presence_generateur_2 = value; } }
        public string detail_gen2 { get { return _detail_gen2; } set { this._detail_gen2 = value; } }
        /// <summary>
        /// Same snapshot rule as detail_gen1_Save, applied to generator 2. It runs whether or not
        /// Chk_Presence_generateur_2 is set.
        /// </summary>
        public void detail_gen2_Save()
        {
            this._detail_gen2 = this.detail_gen2_Class.Json_Save();
        }
        /// <summary>
        /// Same restore rule as detail_gen1_Load. A null detail_gen2 reaches Json_Load unchanged.
        /// </summary>
        public void detail_gen2_Load()
        {
            this.detail_gen2_Class.Json_Load(this._detail_gen2);
        }

        public string Chk_Presence_generateur_6Releve { get { return _Chk_Presence_generateur_6Releve; } set { this._Chk_Presence_generateur_6Releve = value; } }
        public string detail_gen6Releve { get { return _detail_gen6Releve; } set { this._detail_gen6Releve = value; } }
        /// <summary>
        /// Overwrites detail_gen6Releve with the object's current serialized state, whatever
        /// Chk_Presence_generateur_6Releve holds.
        /// </summary>
        public void detail_gen6Releve_Save()
        {
            this._detail_gen6Releve = this.detail_gen6Releve_Class.Json_Save();
        }
        /// <summary>
        /// Loads detail_gen6Releve into its object. Any edits made to the object since the last
        /// detail_gen6Releve_Save are replaced by whatever Json_Load does with the stored text.
        /// </summary>
        public void detail_gen6Releve_Load()
        {
            this.detail_gen6Releve_Class.Json_Load(this._detail_gen6Releve);
        }

        public string Chk_Presence_generateur_7Appoint { get { return _Chk_Presence_generateur_7Appoint; } set { this._Chk_Presence_generateur_7Appoint = value; } }
        public string detail_gen7Appoint { get { return _detail_gen7Appoint; } set { this._detail_gen7Appoint = value; } }
        /// <summary>
        /// Snapshot for the 7Appoint generator. Call it after editing detail_gen7Appoint_Class and
        /// before reading detail_gen7Appoint.
        /// </summary>
        public void detail_gen7Appoint_Save()
        {
            this._detail_gen7Appoint = this.detail_gen7Appoint_Class.Json_Save();
        }
        /// <summary>
        /// Restore for the 7Appoint generator. Call it after assigning detail_gen7Appoint and
        /// before reading detail_gen7Appoint_Class.
        /// </summary>
        public void detail_gen7Appoint_Load()
        {
            this.detail_gen7Appoint_Class.Json_Load(this._detail_gen7Appoint);
        }

        public string Chk_Presence_generateur_8AptSdb { get { return _Chk_Presence_generateur_8AptSdb; } set { this._Chk_Presence_generateur_8AptSdb = value; } }
        public string detail_gen8AptSdb { get { return _detail_gen8AptSdb; } set { this._detail_gen8AptSdb = value; } }
        /// <summary>
        /// Snapshot for the 8AptSdb generator, using the same one-way copy from object to string.
        /// </summary>
        public void detail_gen8AptSdb_Save()
        {
            this._detail_gen8AptSdb = this.detail_gen8AptSdb_Class.Json_Save();
        }
        /// <summary>
        /// Restore for the 8AptSdb generator, using the same one-way copy from string to object.
        /// </summary>
        public void detail_gen8AptSdb_Load()
        {
            this.detail_gen8AptSdb_Class.Json_Load(this._detail_gen8AptSdb);
        }

        public string Chk_Presence_generateur_9AptInd { get { return _Chk_Presence_generateur_9AptInd; } set { this._Chk_Presence_generateur_9AptInd = value; } }
        public string detail_gen9AptInd { get { return _detail_gen9AptInd; } set { this._detail_gen9AptInd = value; } }
        /// <summary>
        /// Snapshot for the 9AptInd generator, which is independent of detail_emeteur9AptInd and
        /// its own Save.
        /// </summary>
        public void detail_gen9AptInd_Save()
        {
            this._detail_gen9AptInd = this.detail_gen9AptInd_Class.Json_Save();
        }
        /// <summary>
        /// Restore for the 9AptInd generator. Loading it does not load the 9AptInd emitter, which
        /// needs detail_emeteur9AptInd_Load.
        /// </summary>
        public void detail_gen9AptInd_Load()
        {
            this.detail_gen9AptInd_Class.Json_Load(this._detail_gen9AptInd);
        }

        /// <summary>
        /// Emitter pairs follow the same Save and Load rules as the generators, with
        /// C_DPE2020_Chauffage_details_Emeteur producing and reading the text.
        /// </summary>
        public string detail_emeteur1 { get { return _detail_emeteur1; } set { this._detail_emeteur1 = value; } }
        /// <summary>
        /// Replaces detail_emeteur1 with detail_emeteur1_Class.Json_Save(), discarding any text
        /// assigned directly.
        /// </summary>
        public void detail_emeteur1_Save()
        {
            this._detail_emeteur1 = this.detail_emeteur1_Class.Json_Save();
        }
        /// <summary>
        /// Passes detail_emeteur1, possibly null, to detail_emeteur1_Class.Json_Load.
        /// </summary>
        public void detail_emeteur1_Load()
        {
            this.detail_emeteur1_Class.Json_Load(this._detail_emeteur1);
        }



        public string detail_emeteur2 { get { return _detail_emeteur2; } set { this._detail_emeteur2 = value; } }
        /// <summary>
        /// Snapshot for emitter 2.
        /// </summary>
        public void detail_emeteur2_Save()
        {
            this._detail_emeteur2 = this.detail_emeteur2_Class.Json_Save();
        }
        /// <summary>
        /// Restore for emitter 2. A null detail_emeteur2 is passed on as is.
        /// </summary>
        public void detail_emeteur2_Load()
        {
            this.detail_emeteur2_Class.Json_Load(this._detail_emeteur2);
        }


        public string detail_emeteur3 { get { return _detail_emeteur3; } set { this._detail_emeteur3 = value; } }
        /// <summary>
        /// Snapshot for emitter 3.
        /// </summary>
        public void detail_emeteur3_Save()
        {
            this._detail_emeteur3 = this.detail_emeteur3_Class.Json_Save();
        }
        /// <summary>
        /// Restore for emitter 3.
        /// </summary>
        public void detail_emeteur3_Load()
        {
            this.detail_emeteur3_Class.Json_Load(this._detail_emeteur3);
        }



        public string detail_emeteur9AptInd { get { return _detail_emeteur9AptInd; } set { this._detail_emeteur9AptInd = value; } }
        /// <summary>
        /// Snapshot for the 9AptInd emitter, kept apart from the 9AptInd generator string.
        /// </summary>
        public void detail_emeteur9AptInd_Save()
        {
            this._detail_emeteur9AptInd = this.detail_emeteur9AptInd_Class.Json_Save();
        }
        /// <summary>
        /// Restore for the 9AptInd emitter. Load both 9AptInd pairs when both strings have been
        /// assigned.
        /// </summary>
        public void detail_emeteur9AptInd_Load()
        {
            this.detail_emeteur9AptInd_Class.Json_Load(this._detail_emeteur9AptInd);
        }




        /// <summary>
        /// The id and the display name of the installation type are stored separately. Changing one
        /// leaves the other as it was.
        /// </summary>
        public string Cmb_type_installation_id_donnee { get { return _Cmb_type_installation_id_donnee; } set { this._Cmb_type_installation_id_donnee = value; } }
        public string Cmb_type_installation_nom_donnee { get { return _Cmb_type_installation_nom_donnee; } set { this._Cmb_type_installation_nom_donnee = value; } }


        public string Cmb_Type_Chauffage_energie { get { return _Cmb_Type_Chauffage_energie; } set { this._Cmb_Type_Chauffage_energie = value; } }
        public string ref_installation { get { return _ref_installation; } set { this._ref_installation = value; } }


        /// <summary>
        /// Checkbox states are stored as text, and this class does not fix which strings mean
        /// checked or unchecked.
        /// </summary>
        public string Chk_systeme_autres_emetteurs { get { return _Chk_systeme_autres_emetteurs; } set { this._Chk_systeme_autres_emetteurs = value; } }
        public string Chk_systeme_sous_generateur { get { return _Chk_systeme_sous_generateur; } set { this._Chk_systeme_sous_generateur = value; } }

        public string Chk_systeme_sous_generateur_sans_ordre_de_priorite { get { return _Chk_systeme_sous_generateur_sans_ordre_de_priorite; } set { this._Chk_systeme_sous_generateur_sans_ordre_de_priorite = value; } }
        /// <summary>
        /// Backed by _cascade_priorite: the property adds a Chk_ prefix that the field name lacks.
        /// </summary>
        public string Chk_cascade_priorite { get { return _cascade_priorite; } set { this._cascade_priorite = value; } }


        public string Chk_collectif { get { return _Chk_collectif; } set { this._Chk_collectif = value; } }
        public string Chk_Comptage_individuel { get { return _Chk_Comptage_individuel; } set { this._Chk_Comptage_individuel = value; } }
        public string Chk_solaire { get { return _Chk_solaire; } set { this._Chk_solaire = value; } }






        /// <summary>
        /// A display value and its _id are kept as two independent strings for the main programmer.
        /// </summary>
        public string Cmb_Programmateur { get { return _Cmb_Programmateur; } set { this._Cmb_Programmateur = value; } }
        public string Cmb_Programmateur_id { get { return _Cmb_Programmateur_id; } set { this._Cmb_Programmateur_id = value; } }


        public string Cmb_Programmateur_Gen9AptInd { get { return _Cmb_Programmateur_Gen9AptInd; } set { this._Cmb_Programmateur_Gen9AptInd = value; } }
        public string Cmb_Programmateur_Gen9AptInd_id { get { return _Cmb_Programmateur_Gen9AptInd_id; } set { this._Cmb_Programmateur_Gen9AptInd_id = value; } }

        public string Cmb_Programmateur_Collectif { get { return _Cmb_Programmateur_Collectif; } set { this._Cmb_Programmateur_Collectif = value; } }
        public string Cmb_Programmateur_Collectif_id { get { return _Cmb_Programmateur_Collectif_id; } set { this._Cmb_Programmateur_Collectif_id = value; } }


        /// <summary>
        /// The intermittence id of the main system, kept apart from the 9AptInd one below.
        /// </summary>
        public string enum_equipement_intermittence_id { get { return _enum_equipement_intermittence_id; } set { this._enum_equipement_intermittence_id = value; } }
        public string enum_equipement_intermittence_Gen9AptInd_id { get { return _enum_equipement_intermittence_Gen9AptInd_id; } set { this._enum_equipement_intermittence_Gen9AptInd_id = value; } }







        /// <summary>
        /// The flag and the label in Txt_Cemetteur_libele are separate strings, so clearing the
        /// flag leaves the label text in place.
        /// </summary>
        public string Chk_emetteur_libele_manuel { get { return _Chk_emetteur_libele_manuel; } set { this._Chk_emetteur_libele_manuel = value; } }
        public string Txt_Cemetteur_libele { get { return _Txt_Cemetteur_libele; } set { this._Txt_Cemetteur_libele = value; } }
        public string Cmb_libelle_composant { get { return _Cmb_libelle_composant; } set { this._Cmb_libelle_composant = value; } }
        public string Check_libelle_composant { get { return _Check_libelle_composant; } set { this._Check_libelle_composant = value; } }
        public string Chk_suface_auto { get { return _Chk_suface_auto; } set { this._Chk_suface_auto = value; } }


        /// <summary>
        /// Stored as given. No lookup or check against component lists happens here.
        /// </summary>
        public string clef_code_composant { get { return _clef_code_composant; } set { this._clef_code_composant = value; } }


        public string Cmb_Reseau_de_chaleur { get { return _Cmb_Reseau_de_chaleur; } set { this._Cmb_Reseau_de_chaleur = value; } }
        public string Cmb_Reseau_de_chaleur_nom_donnee { get { return _Cmb_Reseau_de_chaleur_nom_donnee; } set { this._Cmb_Reseau_de_chaleur_nom_donnee = value; } }
        /// <summary>
        /// The network identifier is stored apart from the network name and value, so setting one
        /// does not refresh the others.
        /// </summary>
        public string Cmb_Reseau_de_chaleur_identifiant_reseau { get { return _Cmb_Reseau_de_chaleur_identifiant_reseau; } set { this._Cmb_Reseau_de_chaleur_identifiant_reseau = value; } }



        public string Cmb_Reseau_de_chaleur_valeur { get { return _Cmb_Reseau_de_chaleur_valeur; } set { this._Cmb_Reseau_de_chaleur_valeur = value; } }
        public string Cmb_Reseau_de_chaleur_valeur_manuel { get { return _Cmb_Reseau_de_chaleur_valeur_manuel; } set { this._Cmb_Reseau_de_chaleur_valeur_manuel = value; } }
        /// <summary>
        /// Reads and writes _Cmb_Reseau_de_chaleur_valeur_kwh. The property name carries a _manuel
        /// suffix that the field lacks.
        /// </summary>
        public string Cmb_Reseau_de_chaleur_valeur_kwh_manuel { get { return _Cmb_Reseau_de_chaleur_valeur_kwh; } set { this._Cmb_Reseau_de_chaleur_valeur_kwh = value; } }
        public string Cmb_Reseau_de_chaleur_data_calcul { get { return _Cmb_Reseau_de_chaleur_data_calcul; } set { this._Cmb_Reseau_de_chaleur_data_calcul = value; } }


        /// <summary>
        /// A calculation result stored as text. This class never computes or clears it.
        /// </summary>
        public string Resultat_Calcul { get { return _Resultat_Calcul; } set { this._Resultat_Calcul = value; } }




        /// <summary>
        /// Level counts are kept as text, separately for the main system and for the 9AptInd
        /// system.
        /// </summary>
        public string Txt_nb_niveaux { get { return _Txt_nb_niveaux; } set { this._Txt_nb_niveaux = value; } }
        public string Txt_nb_niveaux_Gen9AptInd { get { return _Txt_nb_niveaux_Gen9AptInd; } set { this._Txt_nb_niveaux_Gen9AptInd = value; } }

        /// <summary>
        /// The manual-description flag and Txt_Descriptif_ADEME are independent strings, and
        /// neither setter touches the other.
        /// </summary>
        public string Check_Txt_Descriptif_Manuel { get { return _Check_Txt_Descriptif_Manuel; } set { this._Check_Txt_Descriptif_Manuel = value; } }
        public string Txt_Descriptif_ADEME { get { return _Txt_Descriptif_ADEME; } set { this._Txt_Descriptif_ADEME = value; } }




        public string F_solaire { get { return _F_solaire; } set { this._F_solaire = value; } }
        public string Txt_Nb_Install_Identiques { get { return _Txt_Nb_Install_Identiques; } set { this._Txt_Nb_Install_Identiques = value; } }

        /// <summary>
        /// The sample system count, stored as text. The ratio method below takes its counts as
        /// doubles and does not read this field.
        /// </summary>
        public string Echantillon_nb_systeme { get { return _Echantillon_nb_systeme; } set { this._Echantillon_nb_systeme = value; } }


        /// <summary>
        /// Returns Txt_Cmb_Nb_appartement divided by Appartements_nb_apt_echantillon as a double.
        /// It reads and writes no field, so the result must be stored by the caller if it is needed
        /// later.
        /// </summary>
        public double Txt_Nb_Install_Identiques_SI_Echantillon_chauffage(double Appartements_nb_apt_echantillon, double Txt_Cmb_Nb_appartement)
        {
            // This local shadows the string property of the same name, and assigning it leaves the
            // property's backing field unchanged.
            double Txt_Nb_Install_Identiques = 0;
            // A zero, negative or NaN sample count fails this test and yields 0. Dividing a double
            // by zero would give infinity or NaN rather than throw, so this branch keeps those
            // values out of the result.
            if (Appartements_nb_apt_echantillon > 0)
            {
                // No rounding is applied: 24 apartments over a sample of 6 gives 4, while 25 over
                // 6 gives about 4.1667. The numerator is not checked, so a negative or NaN
                // apartment count passes straight through.
                Txt_Nb_Install_Identiques = Txt_Cmb_Nb_appartement / Appartements_nb_apt_echantillon;
            }
            else
            {
                // Sets the local explicitly to 0, the value it already held.
                Txt_Nb_Install_Identiques = 0;
            }
            return Txt_Nb_Install_Identiques;
        }


        public string Echantillon_Nb_Appartements_moyen { get { return _Echantillon_Nb_Appartements_moyen; } set { this._Echantillon_Nb_Appartements_moyen = value; } }
        /// <summary>
        /// The average apartment count and its surface weighting for the sample are stored as text
        /// and are not derived from each other here.
        /// </summary>
        public string Echantillon_Ponderation_Surface_Appartements_moyen { get { return _Echantillon_Ponderation_Surface_Appartements_moyen; } set { this._Echantillon_Ponderation_Surface_Appartements_moyen = value; } }


        /// <summary>
        /// Stored independently of the _manuel values it accompanies. Setting it does not fill or
        /// clear any of them.
        /// </summary>
        public string Chk_rendement_ERE_manuel { get { return _Chk_rendement_ERE_manuel; } set { this._Chk_rendement_ERE_manuel = value; } }

        /// <summary>
        /// Per-generator Rg values, each a free string with no link to the matching generator
        /// object's contents.
        /// </summary>
        public string Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel { get { return _Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel; } set { this._Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel { get { return _Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel; } set { this._Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen6Releve_Txt_Rg_manuel { get { return _Cmb_Rendement_ERE_Gen6Releve_Txt_Rg_manuel; } set { this._Cmb_Rendement_ERE_Gen6Releve_Txt_Rg_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen7Appoint_Txt_Rg_manuel { get { return _Cmb_Rendement_ERE_Gen7Appoint_Txt_Rg_manuel; } set { this._Cmb_Rendement_ERE_Gen7Appoint_Txt_Rg_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen8AptSdb_Txt_Rg_manuel { get { return _Cmb_Rendement_ERE_Gen8AptSdb_Txt_Rg_manuel; } set { this._Cmb_Rendement_ERE_Gen8AptSdb_Txt_Rg_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen9AptInd_Txt_Rg_manuel { get { return _Cmb_Rendement_ERE_Gen9AptInd_Txt_Rg_manuel; } set { this._Cmb_Rendement_ERE_Gen9AptInd_Txt_Rg_manuel = value; } }

        /// <summary>
        /// Rd values for each emitter slot. The 9AptInd entry uses a Gen9AptInd prefix.
        /// </summary>
        public string Cmb_Rendement_ERE_Emet1_Txt_Rd_manuel { get { return _Cmb_Rendement_ERE_Emet1_Txt_Rd_manuel; } set { this._Cmb_Rendement_ERE_Emet1_Txt_Rd_manuel = value; } }
        public string Cmb_Rendement_ERE_Emet2_Txt_Rd_manuel { get { return _Cmb_Rendement_ERE_Emet2_Txt_Rd_manuel; } set { this._Cmb_Rendement_ERE_Emet2_Txt_Rd_manuel = value; } }
        public string Cmb_Rendement_ERE_Emet3_Txt_Rd_manuel { get { return _Cmb_Rendement_ERE_Emet3_Txt_Rd_manuel; } set { this._Cmb_Rendement_ERE_Emet3_Txt_Rd_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen9AptInd_Txt_Rd_manuel { get { return _Cmb_Rendement_ERE_Gen9AptInd_Txt_Rd_manuel; } set { this._Cmb_Rendement_ERE_Gen9AptInd_Txt_Rd_manuel = value; } }

        /// <summary>
        /// Rr values. The 9AptInd entry here uses an Emet9 prefix, and generators 7Appoint and
        /// 8AptSdb have their own entries.
        /// </summary>
        public string Cmb_Rendement_ERE_Emet1_Txt_Rr_manuel { get { return _Cmb_Rendement_ERE_Emet1_Txt_Rr_manuel; } set { this._Cmb_Rendement_ERE_Emet1_Txt_Rr_manuel = value; } }
        public string Cmb_Rendement_ERE_Emet2_Txt_Rr_manuel { get { return _Cmb_Rendement_ERE_Emet2_Txt_Rr_manuel; } set { this._Cmb_Rendement_ERE_Emet2_Txt_Rr_manuel = value; } }
        public string Cmb_Rendement_ERE_Emet3_Txt_Rr_manuel { get { return _Cmb_Rendement_ERE_Emet3_Txt_Rr_manuel; } set { this._Cmb_Rendement_ERE_Emet3_Txt_Rr_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen8AptSdb_Txt_Rr_manuel { get { return _Cmb_Rendement_ERE_Gen8AptSdb_Txt_Rr_manuel; } set { this._Cmb_Rendement_ERE_Gen8AptSdb_Txt_Rr_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen7Appoint_Txt_Rr_manuel { get { return _Cmb_Rendement_ERE_Gen7Appoint_Txt_Rr_manuel; } set { this._Cmb_Rendement_ERE_Gen7Appoint_Txt_Rr_manuel = value; } }
        public string Cmb_Rendement_ERE_Emet9_Txt_Rr_manuel { get { return _Cmb_Rendement_ERE_Emet9_Txt_Rr_manuel; } set { this._Cmb_Rendement_ERE_Emet9_Txt_Rr_manuel = value; } }

        /// <summary>
        /// Re values, covering the same slots as the Rr group but listing 7Appoint before 8AptSdb.
        /// </summary>
        public string Cmb_Rendement_ERE_Emet1_Txt_Re_manuel { get { return _Cmb_Rendement_ERE_Emet1_Txt_Re_manuel; } set { this._Cmb_Rendement_ERE_Emet1_Txt_Re_manuel = value; } }
        public string Cmb_Rendement_ERE_Emet2_Txt_Re_manuel { get { return _Cmb_Rendement_ERE_Emet2_Txt_Re_manuel; } set { this._Cmb_Rendement_ERE_Emet2_Txt_Re_manuel = value; } }
        public string Cmb_Rendement_ERE_Emet3_Txt_Re_manuel { get { return _Cmb_Rendement_ERE_Emet3_Txt_Re_manuel; } set { this._Cmb_Rendement_ERE_Emet3_Txt_Re_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen7Appoint_Txt_Re_manuel { get { return _Cmb_Rendement_ERE_Gen7Appoint_Txt_Re_manuel; } set { this._Cmb_Rendement_ERE_Gen7Appoint_Txt_Re_manuel = value; } }
        public string Cmb_Rendement_ERE_Gen8AptSdb_Txt_Re_manuel { get { return _Cmb_Rendement_ERE_Gen8AptSdb_Txt_Re_manuel; } set { this._Cmb_Rendement_ERE_Gen8AptSdb_Txt_Re_manuel = value; } }
        public string Cmb_Rendement_ERE_Emet9_Txt_Re_manuel { get { return _Cmb_Rendement_ERE_Emet9_Txt_Re_manuel; } set { this._Cmb_Rendement_ERE_Emet9_Txt_Re_manuel = value; } }

        /// <summary>
        /// Stored and returned unchanged, like every other string here.
        /// </summary>
        public string data_fiche_technique { get { return _data_fiche_technique; } set { this._data_fiche_technique = value; } }
    }
}
