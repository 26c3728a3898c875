/*
 * Holds one record of form values, every one stored as a string, and converts it to and from an
 * XML descriptive document. Get_ECSanitaires_details_Class reads the known children of each
 * /XML_Descriptif/Interface/hautFenetre1 element into a new or supplied instance.
 * Set_ECSanitaires_details_Class writes the instance back into the matching children of a template
 * document and returns the new text. The details of the two generators are kept twice, as XML text
 * and as a parsed C_DPE2020_Chauffage_details_Generateur object, and their property getters and
 * setters keep the two in step. Two further methods derive an installation count from calculation
 * state held in static members of other classes.
 */
using System;
using System.Xml;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// No value is parsed or checked here: flags, counts and identifiers are all strings, and a
    /// null field means the value was never assigned or read from XML. The class is not partial, so
    /// private fields that have no property can only be read and written inside it. For most of
    /// them that means only the two static XML methods, and they reach other code only through the
    /// XML text.
    /// </summary>
    public class C_DPE2020_Ecs_Details
    {
        private string _verif_icone;
        public string verif_icone
        {
            get { return this._verif_icone; }
            set { this._verif_icone = value; }
        }

        /// <summary>
        /// Like most properties here this is a plain wrapper, so assigning it has no side effects,
        /// unlike detail_gen1 and detail_gen2, whose setters parse their value.
        /// </summary>
        private string _TxtSurface;
        public string TxtSurface
        {
            get { return _TxtSurface; }
            set { _TxtSurface = value; }
        }

        private string _Cmb_Type_Chauffage;
        public string Cmb_Type_Chauffage
        {
            get { return this._Cmb_Type_Chauffage; }
            set { this._Cmb_Type_Chauffage = value; }
        }
        private string _Cmb_Type_Chauffage_nom_donnee;
        public string Cmb_Type_Chauffage_nom_donnee
        {
            get { return this._Cmb_Type_Chauffage_nom_donnee; }
            set { this._Cmb_Type_Chauffage_nom_donnee = value; }
        }
        /// <summary>
        /// These four fields have no property. Their values only move between the XML element of
        /// the same name and this object, through Get_ECSanitaires_details_Class and
        /// Set_ECSanitaires_details_Class.
        /// </summary>
        private string _Cmb_Type_Chauffage_Ameliorer_lien;
        private string _Cmb_Type_Chauffage_Ameliorer_lien_ecs;
        private string _Cmb_Type_Chauffage_Ameliorer_par;
        private string _Cmb_Type_Chauffage_Ameliorer_ref;
        private string _Cmb_Type_Chauffage_energie;
        public string Cmb_Type_Chauffage_energie
        {
            get { return this._Cmb_Type_Chauffage_energie; }
            set { this._Cmb_Type_Chauffage_energie = value; }
        }

        private string _clef_code_composant;
        public string clef_code_composant
        {
            get { return this._clef_code_composant; }
            set { this._clef_code_composant = value; }
        }

        /// <summary>
        /// Same pattern as the fields above: no property. The value is kept only so that a read
        /// followed by a write puts the element's text back unchanged.
        /// </summary>
        private string _Cmb_annee_installation;
        private string _chk_Chaudiere_murale;
        private string _Chk_collectif;
        public string Chk_collectif
        {
            get { return this._Chk_collectif; }
            set { this._Chk_collectif = value; }
        }

        /// <summary>
        /// The whole group from here to _Chk_veilleuse is private with no property. Each one
        /// round-trips through the element with the same name.
        /// </summary>
        private string _Chk_ventillateur;
        private string _chk_isole;
        private string _chk_isole_ds_le_volume;
        private string _chk_isole_partie_Hors_Vchauffe;
        private string _Chk_veilleuse;
        private string _Chk_suface_auto;
        public string Chk_suface_auto
        {
            get { return _Chk_suface_auto; }
            set { _Chk_suface_auto = value; }
        }

        private string _ref_installation;
        public string ref_installation
        {
            get { return this._ref_installation; }
            set { this._ref_installation = value; }
        }

        /// <summary>
        /// Get_ECSanitaires_details_Class assigns _Cmb_Vs_Ballon directly rather than through this
        /// property. Both have the same effect, because the property only wraps the field.
        /// </summary>
        private string _Cmb_Vs_Ballon;
        public string Cmb_Vs_Ballon
        {
            get { return this._Cmb_Vs_Ballon; }
            set { this._Cmb_Vs_Ballon = value; }
        }
        private string _Chk_solaire;
        public string Chk_solaire
        {
            get { return this._Chk_solaire; }
            set { this._Chk_solaire = value; }
        }
        private string _Chk_solaire_recent;
        public string Chk_solaire_recent
        {
            get { return this._Chk_solaire_recent; }
            set { this._Chk_solaire_recent = value; }
        }
        private string _Chk_solaire_avc_chauffage;
        public string Chk_solaire_avc_chauffage
        {
            get { return this._Chk_solaire_avc_chauffage; }
            set { this._Chk_solaire_avc_chauffage = value; }
        }
        private string _Txt_nb_niveaux;
        public string Txt_nb_niveaux
        {
            get { return this._Txt_nb_niveaux; }
            set { this._Txt_nb_niveaux = value; }
        }
        private string _Chk_Vol_hab_alim_non_contigue;
        public string Chk_Vol_hab_alim_non_contigue
        {
            get { return this._Chk_Vol_hab_alim_non_contigue; }
            set { this._Chk_Vol_hab_alim_non_contigue = value; }
        }
        private string _Chk_Vol_hab_alim_contigue;
        public string Chk_Vol_hab_alim_contigue
        {
            get { return this._Chk_Vol_hab_alim_contigue; }
            set { this._Chk_Vol_hab_alim_contigue = value; }
        }
        /// <summary>
        /// _Chk_ballon_recommande and _Reco_possible have no property. _Cmb_nom_composant,
        /// _Cmb_libelle_composant and _Check_libelle_composant get public properties further down
        /// the class.
        /// </summary>
        private string _Chk_ballon_recommande;
        private string _Reco_possible;
        private string _Cmb_nom_composant;
        private string _Cmb_libelle_composant;
        private string _Check_libelle_composant;
        private string _Cmb_COP_fabricant;
        /// <summary>
        /// These three fields have no property and are reached only by the two XML methods, under
        /// elements of the same name.
        /// </summary>
        private string _Chk_Pn_manuel;
        private string _Cmb_rendement;
        private string _Cmb_Pn;

        private string _Cmb_Reseau_de_chaleur;
        public string Cmb_Reseau_de_chaleur
        {
            get { return this._Cmb_Reseau_de_chaleur; }
            set { this._Cmb_Reseau_de_chaleur = value; }
        }
        private string _Cmb_Reseau_de_chaleur_nom_donnee;
        public string Cmb_Reseau_de_chaleur_nom_donnee
        {
            get { return this._Cmb_Reseau_de_chaleur_nom_donnee; }
            set { this._Cmb_Reseau_de_chaleur_nom_donnee = value; }
        }
        /// <summary>
        /// Written to and read from the Cmb_Reseau_de_chaleur_valeur element. The separate
        /// Cmb_Reseau_de_chaleur_valeur_manuel value further down uses its own element.
        /// </summary>
        private string _Cmb_Reseau_de_chaleur_valeur;
        public string Cmb_Reseau_de_chaleur_valeur
        {
            get { return this._Cmb_Reseau_de_chaleur_valeur; }
            set { this._Cmb_Reseau_de_chaleur_valeur = value; }
        }
        /// <summary>
        /// The XML element for this value is named Resultat_Calcul_id, not Resultat_Calcul.
        /// Renaming either side breaks the round trip.
        /// </summary>
        private string _Resultat_Calcul;
        public string Resultat_Calcul
        {
            get { return this._Resultat_Calcul; }
            set { this._Resultat_Calcul = value; }
        }

        /// <summary>
        /// The two flags are stored under elements with an extra suffix:
        /// Chk_systeme_independant_nom and Chk_systeme_releve_appoint_nom.
        /// _Cmb_Abonnements_clef_code_composant is stored under the element Cmb_Abonnements.
        /// </summary>
        private string _Chk_systeme_independant;
        private string _Chk_systeme_releve_appoint;
        private string _Cmb_Abonnements_clef_code_composant;

        private string _Check_Txt_Descriptif_Manuel;
        public string Check_Txt_Descriptif_Manuel
        {
            get { return _Check_Txt_Descriptif_Manuel; }
            set { _Check_Txt_Descriptif_Manuel = value; }
        }
        private string _Txt_Descriptif_ADEME;
        public string Txt_Descriptif_ADEME
        {
            get { return _Txt_Descriptif_ADEME; }
            set { _Txt_Descriptif_ADEME = value; }
        }

        private string _F_solaire;
        public string F_solaire
        {
            get { return _F_solaire; }
            set { _F_solaire = value; }
        }

        /// <summary>
        /// The distribution and loop values from here on all have plain properties and are copied
        /// under elements of the same name in both directions.
        /// </summary>
        private string _Chk_Collectif_ballon_hors_volume_chauffe;
        public string Chk_Collectif_ballon_hors_volume_chauffe
        {
            get { return this._Chk_Collectif_ballon_hors_volume_chauffe; }
            set { this._Chk_Collectif_ballon_hors_volume_chauffe = value; }
        }
        private string _Cmb_Distrubution_Individuel;
        public string Cmb_Distrubution_Individuel
        {
            get { return this._Cmb_Distrubution_Individuel; }
            set { this._Cmb_Distrubution_Individuel = value; }
        }
        private string _Chk_Collectif_reseau_boucle;
        public string Chk_Collectif_reseau_boucle
        {
            get { return this._Chk_Collectif_reseau_boucle; }
            set { this._Chk_Collectif_reseau_boucle = value; }
        }
        private string _Cmb_Distrubution_Collectif;
        public string Cmb_Distrubution_Collectif
        {
            get { return this._Cmb_Distrubution_Collectif; }
            set { this._Cmb_Distrubution_Collectif = value; }
        }

        private string _tv_rendement_distribution_ecs_id;
        public string tv_rendement_distribution_ecs_id
        {
            get { return this._tv_rendement_distribution_ecs_id; }
            set { this._tv_rendement_distribution_ecs_id = value; }
        }
        private string _enum_type_installation_solaire_id;
        public string enum_type_installation_solaire_id
        {
            get { return this._enum_type_installation_solaire_id; }
            set { this._enum_type_installation_solaire_id = value; }
        }
        /// <summary>
        /// Text form of the first generator's details. Reading it first serialises
        /// detail_gen1_Class back into the text, when that object exists, so edits made through the
        /// object appear in the returned string. Assigning it replaces the text and re-parses it
        /// into a new object at once, which discards any unsaved edits made to the previous object.
        /// </summary>
        private string _detail_gen1;
        public string detail_gen1
        {
            get {
                // The object is null only before any assignment or load. In that case the stored
                // text is returned as it is, and no serialisation is attempted.
                if (this.detail_gen1_Class != null)
                {
                    this.detail_gen1_Save();
                }

                return _detail_gen1;
                ; }
            set {

                // The text must be stored before detail_gen1_Load runs, because Load parses this
                // field rather than the incoming value.
                this._detail_gen1 = value;
                this.detail_gen1_Load();
            }
        }

        /// <summary>
        /// Parsed form of detail_gen1. It starts as null and is replaced on every assignment of
        /// detail_gen1 or call to detail_gen1_Load. It is public, so callers edit the generator
        /// through it, and the next read of detail_gen1 picks up those edits.
        /// </summary>
        public C_DPE2020_Chauffage_details_Generateur detail_gen1_Class = null;

        /// <summary>
        /// Hands the current text and the object to
        /// C_DPE2020_Chauffage_details_Generateur.Set_Chauffage_details_Generateur_Class and keeps
        /// the returned string as the new text. The getter only calls this when the object exists.
        /// A direct call before any load passes a null object.
        /// </summary>
        public void detail_gen1_Save()
        {
            this._detail_gen1 = C_DPE2020_Chauffage_details_Generateur.Set_Chauffage_details_Generateur_Class(this._detail_gen1, this.detail_gen1_Class);
        }
        public void detail_gen1_Load()
        {
            // Clearing the object first means that if the parse below throws, the old object is
            // not left behind paired with text it no longer matches.
            this.detail_gen1_Class = null;

            // Null or empty text gives a default object instead of a parse. So after the setter
            // runs, even with an empty element, callers normally have an object to fill in.
            if (!string.IsNullOrEmpty(this._detail_gen1))
            {
                this.detail_gen1_Class = C_DPE2020_Chauffage_details_Generateur.Get_Chauffage_details_Generateur_Class(this._detail_gen1);
            }
            else
            {
                this.detail_gen1_Class = new C_DPE2020_Chauffage_details_Generateur();
            }
        }

        /// <summary>
        /// Stored and copied independently of detail_gen2. Nothing here skips loading or saving the
        /// second generator when this flag is off.
        /// </summary>
        private string _Chk_Presence_generateur_2;
        public string Chk_Presence_generateur_2
        {
            get { return this._Chk_Presence_generateur_2; }
            set { this._Chk_Presence_generateur_2 = value; }
        }
        /// <summary>
        /// Works exactly like detail_gen1, but for the second generator. Reading serialises
        /// detail_gen2_Class into the text first, and assigning re-parses the text into a new
        /// object.
        /// </summary>
        private string _detail_gen2;
        public string detail_gen2
        {
            get { 
                 // Null until the first assignment or load, so an untouched instance returns the
                 // raw field.
                 if (this.detail_gen2_Class != null)
                {
                    this.detail_gen2_Save();
                }

                return _detail_gen2; 
                
                ; }
            set { 
                
                // Store before loading, because detail_gen2_Load reads the field and not the value
                // passed in.
                this._detail_gen2 = value; 
                this.detail_gen2_Load();
            }
        }
        /// <summary>
        /// Parsed form of detail_gen2, replaced on every assignment. Edits made to it only reach
        /// the text when detail_gen2 is next read or detail_gen2_Save is called.
        /// </summary>
        public C_DPE2020_Chauffage_details_Generateur detail_gen2_Class = null;
        public void detail_gen2_Save()
        {
            // Replaces the text with whatever the generator helper builds from the current text
            // and the object. Only the getter guards against a null object.
            this._detail_gen2 = C_DPE2020_Chauffage_details_Generateur.Set_Chauffage_details_Generateur_Class(this._detail_gen2, this.detail_gen2_Class);
        }

        public void detail_gen2_Load()
        {
            // Reset first so that a failed parse leaves null rather than a stale object.
            this.detail_gen2_Class = null;

            // For null or empty text a new default object is created instead of calling the
            // parser.
            if (!string.IsNullOrEmpty(this._detail_gen2))
            {
                this.detail_gen2_Class = C_DPE2020_Chauffage_details_Generateur.Get_Chauffage_details_Generateur_Class(this._detail_gen2);
            }
            else
            {
                this.detail_gen2_Class = new C_DPE2020_Chauffage_details_Generateur();
            }

        }

        /// <summary>
        /// Copies every recognised child element into ___V_Composant when one is given, or into a
        /// new instance otherwise, and returns that instance. Elements missing from the XML leave
        /// the current value untouched, so passing an existing instance merges the document into
        /// it. The values are DecodeName-decoded. If parsing or copying throws, the error goes to
        /// C_Erreurs_ECS.Erreur_dates with code 4000, and the instance is returned as far as it was
        /// filled.
        /// </summary>
        public static C_DPE2020_Ecs_Details Get_ECSanitaires_details_Class(string ___XML, C_DPE2020_Ecs_Details ___V_Composant)
        {
            C_DPE2020_Ecs_Details w_nv = null;
            // A supplied instance is modified in place and returned, not copied. The caller's
            // object therefore changes even when the call ends in the catch.
            if (___V_Composant == null)
            {
                w_nv = new C_DPE2020_Ecs_Details();
            }
            else
            {
                w_nv = ___V_Composant;
            }

            try
            {
                XmlDocument doc = new XmlDocument();
                // Malformed text makes LoadXml throw an XmlException. Control then jumps to the
                // catch with no field assigned.
                doc.LoadXml(___XML);
                XmlElement root = doc.DocumentElement;



                // The path is absolute, so a document with any other root element matches nothing
                // and the instance comes back unchanged. SelectNodes returns an empty list rather
                // than null when there is no match, and the Count test then skips the loop.
                XmlNodeList nodes1 = root.SelectNodes("/XML_Descriptif/Interface/hautFenetre1");
                if (nodes1!= null)
                {
                    if (nodes1.Count > 0)
                    {
                        // If several hautFenetre1 elements match, they are processed in document
                        // order. A later element overwrites the values taken from an earlier one.
                        foreach (XmlNode node in nodes1)
                        {
                            // node["name"] returns the first child element with that name, or null
                            // when there is none. DecodeName reverses the _xHHHH_ escapes written
                            // by Set. For example, "a_x0020_b" becomes "a b" and "_x0031_2"
                            // becomes "12".
                            if (node["verif_icone"] != null)
                            {
                                w_nv.verif_icone = System.Xml.XmlConvert.DecodeName(node["verif_icone"].InnerXml);
                            }

                            if (node["TxtSurface"] != null)
                            {
                                w_nv.TxtSurface = System.Xml.XmlConvert.DecodeName(node["TxtSurface"].InnerXml);
                            }


                            if (node["Cmb_Type_Chauffage"] != null)
                            {
                                w_nv.Cmb_Type_Chauffage = System.Xml.XmlConvert.DecodeName(node["Cmb_Type_Chauffage"].InnerXml);
                            }

                            if (node["Cmb_Type_Chauffage_nom_donnee"] != null)
                            {
                                w_nv.Cmb_Type_Chauffage_nom_donnee = System.Xml.XmlConvert.DecodeName(node["Cmb_Type_Chauffage_nom_donnee"].InnerXml);
                            }

                            // Assigned straight to the private field because it has no property.
                            // This is allowed only because the static method belongs to the same
                            // class.
                            if (node["Cmb_Type_Chauffage_Ameliorer_lien"] != null)
                            {
                                w_nv._Cmb_Type_Chauffage_Ameliorer_lien = System.Xml.XmlConvert.DecodeName(node["Cmb_Type_Chauffage_Ameliorer_lien"].InnerXml);
                            }
                            if (node["Cmb_Type_Chauffage_Ameliorer_lien_ecs"] != null)
                            {
                                w_nv._Cmb_Type_Chauffage_Ameliorer_lien_ecs = System.Xml.XmlConvert.DecodeName(node["Cmb_Type_Chauffage_Ameliorer_lien_ecs"].InnerXml);
                            }
                            if (node["Cmb_Type_Chauffage_Ameliorer_par"] != null)
                            {
                                w_nv._Cmb_Type_Chauffage_Ameliorer_par = System.Xml.XmlConvert.DecodeName(node["Cmb_Type_Chauffage_Ameliorer_par"].InnerXml);
                            }
                            if (node["Cmb_Type_Chauffage_Ameliorer_ref"] != null)
                            {
                                w_nv._Cmb_Type_Chauffage_Ameliorer_ref = System.Xml.XmlConvert.DecodeName(node["Cmb_Type_Chauffage_Ameliorer_ref"].InnerXml);
                            }
                            if (node["Cmb_Type_Chauffage_energie"] != null)
                            {
                                w_nv.Cmb_Type_Chauffage_energie = System.Xml.XmlConvert.DecodeName(node["Cmb_Type_Chauffage_energie"].InnerXml);
                            }

                            if (node["clef_code_composant"] != null)
                            {
                                w_nv.clef_code_composant = System.Xml.XmlConvert.DecodeName(node["clef_code_composant"].InnerXml);
                            }

                            // This field and the flags that follow down to _Chk_veilleuse are
                            // private-only values. They are read here and written back in Set
                            // under the same element names.
                            if (node["Cmb_annee_installation"] != null)
                            {
                                w_nv._Cmb_annee_installation = System.Xml.XmlConvert.DecodeName(node["Cmb_annee_installation"].InnerXml);
                            }
                            if (node["chk_Chaudiere_murale"] != null)
                            {
                                w_nv._chk_Chaudiere_murale = System.Xml.XmlConvert.DecodeName(node["chk_Chaudiere_murale"].InnerXml);
                            }
                            if (node["Chk_collectif"] != null)
                            {
                                w_nv.Chk_collectif = System.Xml.XmlConvert.DecodeName(node["Chk_collectif"].InnerXml);
                            }
                            if (node["Chk_ventillateur"] != null)
                            {
                                w_nv._Chk_ventillateur = System.Xml.XmlConvert.DecodeName(node["Chk_ventillateur"].InnerXml);
                            }
                            if (node["chk_isole"] != null)
                            {
                                w_nv._chk_isole = System.Xml.XmlConvert.DecodeName(node["chk_isole"].InnerXml);
                            }
                            if (node["chk_isole_ds_le_volume"] != null)
                            {
                                w_nv._chk_isole_ds_le_volume = System.Xml.XmlConvert.DecodeName(node["chk_isole_ds_le_volume"].InnerXml);
                            }
                            if (node["chk_isole_partie_Hors_Vchauffe"] != null)
                            {
                                w_nv._chk_isole_partie_Hors_Vchauffe = System.Xml.XmlConvert.DecodeName(node["chk_isole_partie_Hors_Vchauffe"].InnerXml);
                            }
                            if (node["Chk_veilleuse"] != null)
                            {
                                w_nv._Chk_veilleuse = System.Xml.XmlConvert.DecodeName(node["Chk_veilleuse"].InnerXml);
                            }

                            if (node["Chk_suface_auto"] != null)
                            {
                                w_nv.Chk_suface_auto = System.Xml.XmlConvert.DecodeName(node["Chk_suface_auto"].InnerXml);
                            }

                            if (node["ref_installation"] != null)
                            {
                                w_nv.ref_installation = System.Xml.XmlConvert.DecodeName(node["ref_installation"].InnerXml);
                            }

                            // From here on some values are assigned to the backing field and
                            // others through the property. For plain wrappers the result is
                            // identical.
                            if (node["Cmb_Vs_Ballon"] != null)
                            {
                                w_nv._Cmb_Vs_Ballon = System.Xml.XmlConvert.DecodeName(node["Cmb_Vs_Ballon"].InnerXml);
                            }
                            if (node["Chk_solaire"] != null)
                            {
                                w_nv._Chk_solaire = System.Xml.XmlConvert.DecodeName(node["Chk_solaire"].InnerXml);
                            }
                            if (node["Chk_solaire_recent"] != null)
                            {
                                w_nv._Chk_solaire_recent = System.Xml.XmlConvert.DecodeName(node["Chk_solaire_recent"].InnerXml);
                            }
                            if (node["Chk_solaire_avc_chauffage"] != null)
                            {
                                w_nv._Chk_solaire_avc_chauffage = System.Xml.XmlConvert.DecodeName(node["Chk_solaire_avc_chauffage"].InnerXml);
                            }
                            if (node["Txt_nb_niveaux"] != null)
                            {
                                w_nv._Txt_nb_niveaux = System.Xml.XmlConvert.DecodeName(node["Txt_nb_niveaux"].InnerXml);
                            }
                            if (node["Chk_Vol_hab_alim_non_contigue"] != null)
                            {
                                w_nv._Chk_Vol_hab_alim_non_contigue = System.Xml.XmlConvert.DecodeName(node["Chk_Vol_hab_alim_non_contigue"].InnerXml);
                            }
                            if (node["Chk_Vol_hab_alim_contigue"] != null)
                            {
                                w_nv._Chk_Vol_hab_alim_contigue = System.Xml.XmlConvert.DecodeName(node["Chk_Vol_hab_alim_contigue"].InnerXml);
                            }

                            if (node["Cmb_Distrubution_Individuel"] != null)
                            {
                                w_nv.Cmb_Distrubution_Individuel = System.Xml.XmlConvert.DecodeName(node["Cmb_Distrubution_Individuel"].InnerXml);
                            }

                            if (node["Chk_Collectif_reseau_boucle"] != null)
                            {
                                w_nv.Chk_Collectif_reseau_boucle = System.Xml.XmlConvert.DecodeName(node["Chk_Collectif_reseau_boucle"].InnerXml);
                            }

                            

                            if (node["Cmb_Distrubution_Collectif"] != null)
                            {
                                w_nv.Cmb_Distrubution_Collectif = System.Xml.XmlConvert.DecodeName(node["Cmb_Distrubution_Collectif"].InnerXml);
                            }

                            if (node["tv_rendement_distribution_ecs_id"] != null)
                            {
                                w_nv.tv_rendement_distribution_ecs_id = System.Xml.XmlConvert.DecodeName(node["tv_rendement_distribution_ecs_id"].InnerXml);
                            }

                            if (node["enum_type_installation_solaire_id"] != null)
                            {
                                w_nv.enum_type_installation_solaire_id = System.Xml.XmlConvert.DecodeName(node["enum_type_installation_solaire_id"].InnerXml);
                            }

                            // Going through the detail_gen1 property here is what triggers
                            // detail_gen1_Load. So the generator object is rebuilt from the
                            // decoded text as soon as the element is read.
                            if (node["detail_gen1"] != null)
                            {
                                // The element holds the generator's own XML, escaped by EncodeName
                                // in Set. Decoding restores the brackets before the text is
                                // parsed. For example, "_x003C_" becomes "<".
                                w_nv.detail_gen1 = System.Xml.XmlConvert.DecodeName(node["detail_gen1"].InnerXml);
                            }



                            if (node["Chk_Presence_generateur_2"] != null)
                            {
                                w_nv.Chk_Presence_generateur_2 = System.Xml.XmlConvert.DecodeName(node["Chk_Presence_generateur_2"].InnerXml);
                            }
                            // Assigning through the property re-parses the second generator at
                            // once, whatever the Chk_Presence_generateur_2 flag just read.
                            if (node["detail_gen2"] != null)
                            {
                                w_nv.detail_gen2 = System.Xml.XmlConvert.DecodeName(node["detail_gen2"].InnerXml);
                            }


                            // The element is cascade_priorite. The public property exposing this
                            // field is named Chk_cascade_priorite.
                            if (node["cascade_priorite"] != null)
                            {
                                w_nv._cascade_priorite = System.Xml.XmlConvert.DecodeName(node["cascade_priorite"].InnerXml);
                            }

                            if (node["Cmb_nom_composant"] != null)
                            {
                                w_nv._Cmb_nom_composant = System.Xml.XmlConvert.DecodeName(node["Cmb_nom_composant"].InnerXml);
                            }
                            if (node["Cmb_libelle_composant"] != null)
                            {
                                w_nv._Cmb_libelle_composant = System.Xml.XmlConvert.DecodeName(node["Cmb_libelle_composant"].InnerXml);
                            }
                            if (node["Cmb_libelle_composant"] != null)
                            {
                                w_nv._Cmb_libelle_composant = System.Xml.XmlConvert.DecodeName(node["Cmb_libelle_composant"].InnerXml);
                            }
                            if (node["Check_libelle_composant"] != null)
                            {
                                w_nv._Check_libelle_composant = System.Xml.XmlConvert.DecodeName(node["Check_libelle_composant"].InnerXml);
                            }
                            if (node["Cmb_COP_fabricant"] != null)
                            {
                                w_nv._Cmb_COP_fabricant = System.Xml.XmlConvert.DecodeName(node["Cmb_COP_fabricant"].InnerXml);
                            }

                            if (node["Chk_Pn_manuel"] != null)
                            {
                                w_nv._Chk_Pn_manuel = System.Xml.XmlConvert.DecodeName(node["Chk_Pn_manuel"].InnerXml);
                            }
                            if (node["Cmb_rendement"] != null)
                            {
                                w_nv._Cmb_rendement = System.Xml.XmlConvert.DecodeName(node["Cmb_rendement"].InnerXml);
                            }
                            if (node["Cmb_Pn"] != null)
                            {
                                w_nv._Cmb_Pn = System.Xml.XmlConvert.DecodeName(node["Cmb_Pn"].InnerXml);
                            }
                            if (node["Cmb_Reseau_de_chaleur"] != null)
                            {
                                w_nv._Cmb_Reseau_de_chaleur = System.Xml.XmlConvert.DecodeName(node["Cmb_Reseau_de_chaleur"].InnerXml);
                            }
                            if (node["Cmb_Reseau_de_chaleur_nom_donnee"] != null)
                            {
                                w_nv._Cmb_Reseau_de_chaleur_nom_donnee = System.Xml.XmlConvert.DecodeName(node["Cmb_Reseau_de_chaleur_nom_donnee"].InnerXml);
                            }

                            // The identifier, the value, the manual value and the reprise fields
                            // below all have public properties, and they round-trip under their
                            // own names.
                            if (node["Cmb_Reseau_de_chaleur_identifiant_reseau"] != null)
                            {
                                w_nv.Cmb_Reseau_de_chaleur_identifiant_reseau = System.Xml.XmlConvert.DecodeName(node["Cmb_Reseau_de_chaleur_identifiant_reseau"].InnerXml);
                            }


                            if (node["Cmb_Reseau_de_chaleur_valeur"] != null)
                            {
                                w_nv.Cmb_Reseau_de_chaleur_valeur = System.Xml.XmlConvert.DecodeName(node["Cmb_Reseau_de_chaleur_valeur"].InnerXml);
                            }
                            if (node["Cmb_Reseau_de_chaleur_valeur_manuel"] != null)
                            {
                                w_nv.Cmb_Reseau_de_chaleur_valeur_manuel = System.Xml.XmlConvert.DecodeName(node["Cmb_Reseau_de_chaleur_valeur_manuel"].InnerXml);
                            }

                            if (node["generateur_reprise_du_chauffage_clefCoposant"] != null)
                            {
                                w_nv.generateur_reprise_du_chauffage_clefCoposant = System.Xml.XmlConvert.DecodeName(node["generateur_reprise_du_chauffage_clefCoposant"].InnerXml);
                            }
                            if (node["generateur_reprise_du_chauffage_index_generateur"] != null)
                            {
                                w_nv.generateur_reprise_du_chauffage_index_generateur = System.Xml.XmlConvert.DecodeName(node["generateur_reprise_du_chauffage_index_generateur"].InnerXml);
                            }
                            // This element name carries an _id suffix that the Resultat_Calcul
                            // property does not.
                            if (node["Resultat_Calcul_id"] != null)
                            {
                                w_nv.Resultat_Calcul = System.Xml.XmlConvert.DecodeName(node["Resultat_Calcul_id"].InnerXml);
                            }
                            
                            if (node["Valeur_Calculee_Ponderation_ECS"] != null)
                            {
                                w_nv.Valeur_Calculee_Ponderation_ECS = System.Xml.XmlConvert.DecodeName(node["Valeur_Calculee_Ponderation_ECS"].InnerXml);
                            }

                            if (node["data_fiche_technique"] != null)
                            {
                                w_nv.data_fiche_technique = System.Xml.XmlConvert.DecodeName(node["data_fiche_technique"].InnerXml);
                            }

                            
                            // The XML element names carry a _nom suffix. The fields they fill do
                            // not.
                            if (node["Chk_systeme_independant_nom"] != null)
                            {
                                w_nv._Chk_systeme_independant = System.Xml.XmlConvert.DecodeName(node["Chk_systeme_independant_nom"].InnerXml);
                            }

                            if (node["Chk_systeme_releve_appoint_nom"] != null)
                            {
                                w_nv._Chk_systeme_releve_appoint = System.Xml.XmlConvert.DecodeName(node["Chk_systeme_releve_appoint_nom"].InnerXml);
                            }



                            // The element Cmb_Abonnements fills the field
                            // _Cmb_Abonnements_clef_code_composant, which has no property.
                            if (node["Cmb_Abonnements"] != null)
                            {
                                w_nv._Cmb_Abonnements_clef_code_composant = System.Xml.XmlConvert.DecodeName(node["Cmb_Abonnements"].InnerXml);
                            }

                            if (node["Check_Txt_Descriptif_Manuel"] != null)
                            {
                                w_nv.Check_Txt_Descriptif_Manuel = System.Xml.XmlConvert.DecodeName(node["Check_Txt_Descriptif_Manuel"].InnerXml);
                            }
                            if (node["Txt_Descriptif_ADEME"] != null)
                            {
                                w_nv.Txt_Descriptif_ADEME = System.Xml.XmlConvert.DecodeName(node["Txt_Descriptif_ADEME"].InnerXml);
                            }

                            

                            if (node["F_solaire"] != null)
                            {
                                w_nv.F_solaire = System.Xml.XmlConvert.DecodeName(node["F_solaire"].InnerXml);
                            }


                           

                            // The manual ERE values follow. They include Rg for both generators,
                            // but Rd and Rs only for the first generator.
                            if (node["Chk_rendement_ERE_manuel"] != null)
                            {
                                w_nv.Chk_rendement_ERE_manuel = System.Xml.XmlConvert.DecodeName(node["Chk_rendement_ERE_manuel"].InnerXml);
                            }

                            if (node["Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel"] != null)
                            {
                                w_nv.Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel = System.Xml.XmlConvert.DecodeName(node["Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel"].InnerXml);
                            }

                            if (node["Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel"] != null)
                            {
                                w_nv.Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel = System.Xml.XmlConvert.DecodeName(node["Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel"].InnerXml);
                            }

                            if (node["Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel"] != null)
                            {
                                w_nv.Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel = System.Xml.XmlConvert.DecodeName(node["Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel"].InnerXml);
                            }

                            if (node["Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel"] != null)
                            {
                                w_nv.Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel = System.Xml.XmlConvert.DecodeName(node["Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel"].InnerXml);
                            }

                            if (node["Txt_Nb_Install_Identiques"] != null)
                            {
                                w_nv.Txt_Nb_Install_Identiques = System.Xml.XmlConvert.DecodeName(node["Txt_Nb_Install_Identiques"].InnerXml);
                            }

                            if (node["Echantillon_nb_systeme"] != null)
                            {
                                w_nv.Echantillon_nb_systeme = System.Xml.XmlConvert.DecodeName(node["Echantillon_nb_systeme"].InnerXml);
                            }

                            // The last two private-only values. They have no property and reach
                            // callers only through the XML text.
                            if (node["Chk_ballon_recommande"] != null)
                            {
                                w_nv._Chk_ballon_recommande = System.Xml.XmlConvert.DecodeName(node["Chk_ballon_recommande"].InnerXml);
                            }
                            if (node["Reco_possible"] != null)
                            {
                                w_nv._Reco_possible = System.Xml.XmlConvert.DecodeName(node["Reco_possible"].InnerXml);
                            }

                        }
                    }
                }


                


            }
            catch (Exception e)
            {
                // Catches any exception from parsing or copying. The message and code 4000 are
                // passed on with the label "Ecs Details". The return value looks the same as on
                // success, so a caller cannot tell from it that the read stopped part way.
                C_Erreurs_ECS.Erreur_dates(e.Message, 4000, "Ecs Details");
               
                return w_nv;
            }


            return w_nv;
        }
        /// <summary>
        /// Returns the template ___XML with each recognised element under hautFenetre1 overwritten
        /// by the EncodeName-encoded value from ___V_Composant. Elements absent from the template
        /// are not created, so a value is only saved if the template already has its element. On
        /// any exception it reports code 4010 and returns the template unchanged.
        /// </summary>
        public static string Set_ECSanitaires_details_Class(string ___XML, C_DPE2020_Ecs_Details ___V_Composant, bool Supprimer_champs_vides = false)
        {
            try
            {
                XmlDocument doc = new XmlDocument();
                // The template is parsed into a separate document, so the input string itself is
                // not modified. The result comes only from doc.OuterXml below.
                doc.LoadXml(___XML);
                XmlElement root = doc.DocumentElement;

                // Same absolute path as the reader. A template whose root is not XML_Descriptif
                // returns with no elements changed.
                XmlNodeList nodes1 = root.SelectNodes("/XML_Descriptif/Interface/hautFenetre1");
                if (nodes1 != null)
                {
                    if (nodes1.Count > 0)
                    {
                        // When several hautFenetre1 elements exist, each of them receives the same
                        // values.
                        foreach (XmlNode node in nodes1)
                        {
                            if (node["verif_icone"] != null)
                            {
                                // Setting InnerXml parses the string as markup. EncodeName turns
                                // characters such as "<", "&" and spaces into _xHHHH_ escapes, so
                                // the text stays a single text node. For example, "a b" is written
                                // as "a_x0020_b". A null ___V_Composant throws here at the first
                                // matching element and ends in the catch.
                                node["verif_icone"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.verif_icone);
                            }

                            if (node["TxtSurface"] != null)
                            {
                                node["TxtSurface"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.TxtSurface);
                            }

                            if (node["Cmb_Type_Chauffage"] != null)
                            {
                                node["Cmb_Type_Chauffage"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Type_Chauffage);
                            }

                            if (node["Cmb_Type_Chauffage_nom_donnee"] != null)
                            {
                                node["Cmb_Type_Chauffage_nom_donnee"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Type_Chauffage_nom_donnee);
                            }

                            if (node["Cmb_Type_Chauffage_Ameliorer_lien"] != null)
                            {
                                // Private-only fields are read directly. The same values that Get
                                // stored are written back under the same element names.
                                node["Cmb_Type_Chauffage_Ameliorer_lien"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_Type_Chauffage_Ameliorer_lien);
                            }
                            if (node["Cmb_Type_Chauffage_Ameliorer_lien_ecs"] != null)
                            {
                                node["Cmb_Type_Chauffage_Ameliorer_lien_ecs"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_Type_Chauffage_Ameliorer_lien_ecs);
                            }
                            if (node["Cmb_Type_Chauffage_Ameliorer_par"] != null)
                            {
                                node["Cmb_Type_Chauffage_Ameliorer_par"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_Type_Chauffage_Ameliorer_par);
                            }
                            if (node["Cmb_Type_Chauffage_Ameliorer_ref"] != null)
                            {
                                node["Cmb_Type_Chauffage_Ameliorer_ref"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_Type_Chauffage_Ameliorer_ref);
                            }


                            if (node["Cmb_Type_Chauffage_energie"] != null)
                            {
                                node["Cmb_Type_Chauffage_energie"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Type_Chauffage_energie);
                            }

                            if (node["clef_code_composant"] != null)
                            {
                                node["clef_code_composant"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.clef_code_composant);
                            }

                            if (node["Cmb_annee_installation"] != null)
                            {
                                node["Cmb_annee_installation"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_annee_installation);
                            }
                            if (node["chk_Chaudiere_murale"] != null)
                            {
                                node["chk_Chaudiere_murale"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._chk_Chaudiere_murale);
                            }
                            if (node["Chk_collectif"] != null)
                            {
                                node["Chk_collectif"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Chk_collectif);
                            }
                            if (node["Chk_ventillateur"] != null)
                            {
                                node["Chk_ventillateur"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_ventillateur);
                            }
                            if (node["chk_isole"] != null)
                            {
                                node["chk_isole"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._chk_isole);
                            }
                            if (node["chk_isole_ds_le_volume"] != null)
                            {
                                node["chk_isole_ds_le_volume"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._chk_isole_ds_le_volume);
                            }
                            if (node["chk_isole_partie_Hors_Vchauffe"] != null)
                            {
                                node["chk_isole_partie_Hors_Vchauffe"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._chk_isole_partie_Hors_Vchauffe);
                            }
                            if (node["Chk_veilleuse"] != null)
                            {
                                node["Chk_veilleuse"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_veilleuse);
                            }

                            if (node["Chk_suface_auto"] != null)
                            {
                                node["Chk_suface_auto"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Chk_suface_auto);
                            }

                            if (node["ref_installation"] != null)
                            {
                                node["ref_installation"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.ref_installation);
                            }

                            if (node["Cmb_Vs_Ballon"] != null)
                            {
                                node["Cmb_Vs_Ballon"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_Vs_Ballon);
                            }
                            if (node["Chk_solaire"] != null)
                            {
                                node["Chk_solaire"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_solaire);
                            }
                            
                            if (node["Chk_solaire_recent"] != null)
                            {
                                node["Chk_solaire_recent"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_solaire_recent);
                            }
                            if (node["Chk_solaire_avc_chauffage"] != null)
                            {
                                node["Chk_solaire_avc_chauffage"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_solaire_avc_chauffage);
                            }
                            if (node["Txt_nb_niveaux"] != null)
                            {
                                node["Txt_nb_niveaux"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Txt_nb_niveaux);
                            }
                            if (node["Chk_Vol_hab_alim_non_contigue"] != null)
                            {
                                node["Chk_Vol_hab_alim_non_contigue"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_Vol_hab_alim_non_contigue);
                            }
                            if (node["Chk_Vol_hab_alim_contigue"] != null)
                            {
                                node["Chk_Vol_hab_alim_contigue"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_Vol_hab_alim_contigue);
                            }


                            if (node["Cmb_Distrubution_Individuel"] != null)
                            {
                                node["Cmb_Distrubution_Individuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Distrubution_Individuel);
                            }

                            if (node["Chk_Collectif_reseau_boucle"] != null)
                            {
                                node["Chk_Collectif_reseau_boucle"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Chk_Collectif_reseau_boucle);
                            }

                            if (node["Cmb_Distrubution_Collectif"] != null)
                            {
                                node["Cmb_Distrubution_Collectif"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Distrubution_Collectif);
                            }

                            if (node["tv_rendement_distribution_ecs_id"] != null)
                            {
                                node["tv_rendement_distribution_ecs_id"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.tv_rendement_distribution_ecs_id);
                            }

                            if (node["enum_type_installation_solaire_id"] != null)
                            {
                                node["enum_type_installation_solaire_id"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.enum_type_installation_solaire_id);
                            }

                            if (node["detail_gen1"] != null)
                            {
                                // Reading detail_gen1 runs its getter, which saves
                                // detail_gen1_Class into the text before it is returned. So edits
                                // made through the object are included. EncodeName then escapes
                                // the generator XML into plain text, and Get decodes it back.
                                node["detail_gen1"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.detail_gen1);
                            }

                            if (node["Chk_Presence_generateur_2"] != null)
                            {
                                node["Chk_Presence_generateur_2"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Chk_Presence_generateur_2);
                            }

                            if (node["detail_gen2"] != null)
                            {
                                // Reading detail_gen2 likewise serialises detail_gen2_Class first.
                                // That is a side effect on ___V_Composant: its stored text is
                                // updated even if the write fails later.
                                node["detail_gen2"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.detail_gen2);
                            }

                            if (node["cascade_priorite"] != null)
                            {
                                // The private field behind Chk_cascade_priorite is written under
                                // the cascade_priorite element.
                                node["cascade_priorite"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._cascade_priorite);
                            }

                            if (node["Cmb_nom_composant"] != null)
                            {
                                node["Cmb_nom_composant"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_nom_composant);
                            }
                            if (node["Cmb_libelle_composant"] != null)
                            {
                                node["Cmb_libelle_composant"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_libelle_composant);
                            }
                            if (node["Check_libelle_composant"] != null)
                            {
                                node["Check_libelle_composant"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Check_libelle_composant);
                            }
                            if (node["Cmb_COP_fabricant"] != null)
                            {
                                node["Cmb_COP_fabricant"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_COP_fabricant);
                            }

                            if (node["Chk_Pn_manuel"] != null)
                            {
                                node["Chk_Pn_manuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_Pn_manuel);
                            }
                            if (node["Cmb_rendement"] != null)
                            {
                                node["Cmb_rendement"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_rendement);
                            }
                            if (node["Cmb_Pn"] != null)
                            {
                                node["Cmb_Pn"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_Pn);
                            }

                            if (node["Cmb_Reseau_de_chaleur"] != null)
                            {
                                node["Cmb_Reseau_de_chaleur"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Reseau_de_chaleur);
                            }
                            if (node["Cmb_Reseau_de_chaleur_nom_donnee"] != null)
                            {
                                node["Cmb_Reseau_de_chaleur_nom_donnee"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Reseau_de_chaleur_nom_donnee);
                            }

                            // This element is always blanked. It is not filled from any field, and
                            // the reader does not take a value from it.
                            if (node["Cmb_Reseau_de_chaleur_id_valeur_generateur_id"] != null)
                            {
                                node["Cmb_Reseau_de_chaleur_id_valeur_generateur_id"].InnerXml = String.Empty;
                            }
                            
                            if (node["Cmb_Reseau_de_chaleur_identifiant_reseau"] != null)
                            {
                                node["Cmb_Reseau_de_chaleur_identifiant_reseau"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Reseau_de_chaleur_identifiant_reseau);
                            }

                            if (node["Cmb_Reseau_de_chaleur_valeur"] != null)
                            {
                                node["Cmb_Reseau_de_chaleur_valeur"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Reseau_de_chaleur_valeur);
                            }
                            if (node["Cmb_Reseau_de_chaleur_valeur_manuel"] != null)
                            {
                                node["Cmb_Reseau_de_chaleur_valeur_manuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Reseau_de_chaleur_valeur_manuel);
                            }

                            if (node["generateur_reprise_du_chauffage_clefCoposant"] != null)
                            {
                                node["generateur_reprise_du_chauffage_clefCoposant"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.generateur_reprise_du_chauffage_clefCoposant);
                            }
                            if (node["generateur_reprise_du_chauffage_index_generateur"] != null)
                            {
                                node["generateur_reprise_du_chauffage_index_generateur"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.generateur_reprise_du_chauffage_index_generateur);
                            }
                            if (node["Resultat_Calcul_id"] != null)
                            {
                                // The Resultat_Calcul value goes back under the Resultat_Calcul_id
                                // element, mirroring the reader.
                                node["Resultat_Calcul_id"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Resultat_Calcul);
                            }

                            if (node["Valeur_Calculee_Ponderation_ECS"] != null)
                            {
                                node["Valeur_Calculee_Ponderation_ECS"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Valeur_Calculee_Ponderation_ECS);
                            }

                            if (node["data_fiche_technique"] != null)
                            {
                                node["data_fiche_technique"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.data_fiche_technique);
                            }
                            


                            if (node["Chk_systeme_independant_nom"] != null)
                            {
                                // The _nom element names match the reader's mapping, so these
                                // flags round-trip.
                                node["Chk_systeme_independant_nom"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_systeme_independant);
                            }

                            if (node["Chk_systeme_releve_appoint_nom"] != null)
                            {
                                node["Chk_systeme_releve_appoint_nom"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_systeme_releve_appoint);
                            }

                            if (node["Cmb_Abonnements"] != null)
                            {
                                // Written under Cmb_Abonnements, the same element the reader takes
                                // _Cmb_Abonnements_clef_code_composant from.
                                node["Cmb_Abonnements"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Cmb_Abonnements_clef_code_composant);
                            }


                            
                            if (node["Check_Txt_Descriptif_Manuel"] != null)
                            {
                                node["Check_Txt_Descriptif_Manuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Check_Txt_Descriptif_Manuel);
                            }
                           

                           
                            if (node["Txt_Descriptif_ADEME"] != null)
                            {
                                node["Txt_Descriptif_ADEME"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Txt_Descriptif_ADEME);
                            }

                            if (node["F_solaire"] != null)
                            {
                                node["F_solaire"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.F_solaire);
                            }

                            

                            if (node["Chk_rendement_ERE_manuel"] != null)
                            {
                                node["Chk_rendement_ERE_manuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Chk_rendement_ERE_manuel);
                            }

                            if (node["Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel"] != null)
                            {
                                node["Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel);
                            }

                            if (node["Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel"] != null)
                            {
                                node["Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel);
                            }

                            if (node["Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel"] != null)
                            {
                                node["Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel);
                            }

                            if (node["Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel"] != null)
                            {
                                node["Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel);
                            }

                            if (node["Txt_Nb_Install_Identiques"] != null)
                            {
                                node["Txt_Nb_Install_Identiques"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Txt_Nb_Install_Identiques);
                            }

                            if (node["Echantillon_nb_systeme"] != null)
                            {
                                node["Echantillon_nb_systeme"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant.Echantillon_nb_systeme);
                            }


                            if (node["Chk_ballon_recommande"] != null)
                            {
                                node["Chk_ballon_recommande"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Chk_ballon_recommande);
                            }
                            if (node["Reco_possible"] != null)
                            {
                                node["Reco_possible"].InnerXml = System.Xml.XmlConvert.EncodeName(___V_Composant._Reco_possible);
                            }

                        }
                    }
                }

                // The document is serialised only after all writes have succeeded. An exception
                // anywhere above leaves ___XML holding the original template.
                ___XML = doc.OuterXml;
            }
            catch (Exception e)
            {
                // The message and code 4010 are passed on with the label "Ecs Details". The caller
                // gets the input text back and cannot tell from the value that nothing was
                // written.
                C_Erreurs_ECS.Erreur_dates(e.Message, 4010, "Ecs Details");
                return ___XML;
            }


            return ___XML;
        }




        /// <summary>
        /// Filled from and written to the cascade_priorite element. Inside the class it is accessed
        /// directly. Outside the class it is read through Chk_cascade_priorite.
        /// </summary>
        private string _cascade_priorite;
        public string Chk_cascade_priorite
        {
            get { return this._cascade_priorite; }
            set { this._cascade_priorite = value; }
        }

        /// <summary>
        /// These three properties expose fields that the XML methods fill directly, so values set
        /// here are the ones Set writes out.
        /// </summary>
        public string Cmb_nom_composant
        {
            get { return this._Cmb_nom_composant; }
            set { this._Cmb_nom_composant = value; }
        }

        public string Cmb_libelle_composant
        {
            get { return this._Cmb_libelle_composant; }
            set { this._Cmb_libelle_composant = value; }
        }

        public string Check_libelle_composant
        {
            get { return this._Check_libelle_composant; }
            set { this._Check_libelle_composant = value; }
        }

        #region 6.2 


        /// <summary>
        /// The fields in this region all have public properties. Both XML methods copy each of them
        /// under an element of the same name.
        /// </summary>
        private string _generateur_reprise_du_chauffage_clefCoposant;
        public string generateur_reprise_du_chauffage_clefCoposant
        {
            get { return this._generateur_reprise_du_chauffage_clefCoposant; }
            set { this._generateur_reprise_du_chauffage_clefCoposant = value; }
        }

        private string _generateur_reprise_du_chauffage_index_generateur;
        public string generateur_reprise_du_chauffage_index_generateur
        {
            get { return this._generateur_reprise_du_chauffage_index_generateur; }
            set { this._generateur_reprise_du_chauffage_index_generateur = value; }
        }

        private string _Cmb_Reseau_de_chaleur_identifiant_reseau;
        public string Cmb_Reseau_de_chaleur_identifiant_reseau
        {
            get { return this._Cmb_Reseau_de_chaleur_identifiant_reseau; }
            set { this._Cmb_Reseau_de_chaleur_identifiant_reseau = value; }
        }
        private string _Cmb_Reseau_de_chaleur_valeur_manuel;
        public string Cmb_Reseau_de_chaleur_valeur_manuel
        {
            get { return this._Cmb_Reseau_de_chaleur_valeur_manuel; }
            set { this._Cmb_Reseau_de_chaleur_valeur_manuel = value; }
        }

        private string _Valeur_Calculee_Ponderation_ECS;
        public string Valeur_Calculee_Ponderation_ECS
        {
            get { return this._Valeur_Calculee_Ponderation_ECS; }
            set { this._Valeur_Calculee_Ponderation_ECS = value; }
        }

        private string _data_fiche_technique;
        public string data_fiche_technique
        {
            get { return this._data_fiche_technique; }
            set { this._data_fiche_technique = value; }
        }

        private string _Chk_rendement_ERE_manuel;
        public string Chk_rendement_ERE_manuel
        {
            get { return this._Chk_rendement_ERE_manuel; }
            set { this._Chk_rendement_ERE_manuel = value; }
        }
        private string _Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel;
        public string Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel
        {
            get { return this._Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel; }
            set { this._Cmb_Rendement_ERE_Gen1_Txt_Rg_manuel = value; }
        }
        private string _Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel;
        public string Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel
        {
            get { return this._Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel; }
            set { this._Cmb_Rendement_ERE_Gen2_Txt_Rg_manuel = value; }
        }
        private string _Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel;
        public string Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel
        {
            get { return this._Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel; }
            set { this._Cmb_Rendement_ERE_Gen1_Txt_Rd_manuel = value; }
        }
        private string _Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel;
        public string Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel
        {
            get { return this._Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel; }
            set { this._Cmb_Rendement_ERE_Gen1_Txt_Rs_manuel = value; }
        }
        private string _Txt_Nb_Install_Identiques;
        public string Txt_Nb_Install_Identiques
        {
            get { return this._Txt_Nb_Install_Identiques; }
            set { this._Txt_Nb_Install_Identiques = value; }
        }

        private string _Echantillon_nb_systeme;
        public string Echantillon_nb_systeme
        {
            get { return this._Echantillon_nb_systeme; }
            set { this._Echantillon_nb_systeme = value; }
        }
        
        /// <summary>
        /// Takes no parameters. The result depends only on the shared contour values read through
        /// C_DPE2020_Inter, so it changes only when that state changes.
        /// </summary>
        public int Txt_Nb_Install_Identiques_SI_Echantillon_ECS_non_Homogene()
        {
            // Three 0-or-1 flags and est_logement are multiplied, and the test is whether the
            // product equals zero. For example, with CERQUAL_ECS_PONDERATION_ECS_REF_SYS 2,
            // Mur_murdonnelum 1, mur_mitoyen_1 5, surface_deperditive 3 and est_logement 1, the
            // product is 1, so the method returns 0. If any one factor is 0, the product is 0 and
            // the first branch is taken.
            if (((C_DPE2020_Inter.I._contours_.CERQUAL_ECS_PONDERATION_ECS_REF_SYS > 0) ? 1 : 0) * ((C_DPE2020_Inter.I._contours_.Mur_murdonnelum > 0) ? 1 : 0) * ((C_DPE2020_Inter.I._contours_.mur_mitoyen_1 > C_DPE2020_Inter.I._contours_.surface_deperditive) ? 1 : 0) * C_DPE2020_Inter.I._contours_.est_logement == 0)
            {
                // The (int) cast drops any fractional part, so a value of 5.9 is returned as 5.
                return (int)C_DPE2020_Inter.I._contours_.mur_mitoyen_1;
            }
            else
            {
                // Reached only when all three flags are 1 and est_logement is non-zero.
                return 0;
            }
        }
        /// <summary>
        /// There are two ways to get the count. When the shared weighting value is positive, the
        /// count is derived from the number of entries in IX_DPE2020_Ecs_conbustion_info_liste,
        /// scaled by the relative change in Pc_loc_brut, and the result is stored back into the
        /// shared state. Otherwise the caller's sample count is returned after rounding.
        /// </summary>
        public double Txt_Nb_Install_Identiques_SI_Echantillon_ECS_Homogene(double Appartements_nb_apt_echantillon, double Txt_Cmb_Nb_appartement)
        {
            if (C_DPE2020_Inter.I._contours_.CERQUAL_ECS_PONDERATION_ECS_REF_SYS>0)
            {
                // The relative change of Pc_loc_brut_post_h_depl over Pc_loc_brut_NB_INSTALL. With
                // floating values 12 and 10, this gives (12 - 10) / 10 = 0.2.
                double w_Nb_ECS_Pourcentage = ((C_DPE2020_Inter.I._contours_.Pc_loc_brut_post_h_depl-C_DPE2020_Inter.I._contours_.Pc_loc_brut_NB_INSTALL) / C_DPE2020_Inter.I._contours_.Pc_loc_brut_NB_INSTALL) ;

                double w_Nb_ECS_facteur =0;
                // When contiguous heating installations exist, the list count is divided by the
                // Frac_Log_par_inst value returned by F_sous_reserve for the apartment count of
                // the current Cmb_Type_DPE. Otherwise the raw list count is used.
                if (RootCalcul.I.Txt_Nb_Installations_contigues_chauffage>0)
                {
                    // For example, with 6 entries in the list and a Frac_Log_par_inst of 2, the
                    // factor is 3.
                    w_Nb_ECS_facteur = (double)IX_DPE2020_Ecs_conbustion_info_liste.I.Count / Torlavo.BiblioDPE2020.Test_DPE2020.IX_DPE2020_Exp_Html_DPE_Calcul.IX_DPE.F_sous_reserve((double)RootCalcul.I.Cmb_nb_appart_Html(RootCalcul.I.Cmb_Type_DPE)).Frac_Log_par_inst;
                }
                else
                {
                    w_Nb_ECS_facteur = (double)IX_DPE2020_Ecs_conbustion_info_liste.I.Count;
                }

                
                // Multiplying by (1 + change) works out to factor × post / NB_INSTALL. With factor
                // 4, post 12 and NB_INSTALL 10, that gives 4 × 1.2 = 4.8, which the int cast
                // truncates to 4.
                int w_Nb_ECS= (int)(w_Nb_ECS_facteur *  (1 + w_Nb_ECS_Pourcentage));
                // Writing the result back changes the denominator used by the next call, so
                // repeated calls are not idempotent. Continuing the example, NB_INSTALL becomes 4,
                // and the next call computes (12 - 4) / 4 = 2 and 4 × 3 = 12.
                C_DPE2020_Inter.I._contours_.Pc_loc_brut_NB_INSTALL = w_Nb_ECS;
                
                // The truncated integer is widened back to double, so the caller never sees a
                // fractional count from this branch.
                return (double)w_Nb_ECS;

            }
            else
            {
                //tant que les données de l'échantillon modifiées par le calcul ne sont pas mises à jour,
                //les nouveaux résultats ne sont pas pris en compte :
                //par défaut on prend les données d'échantillonnage choisies par l'utilisateur
                Appartements_nb_apt_echantillon = C_DPE2020_Utilitaires.Arrondi_sup_ou_moins_10_ou_plus_dix(Appartements_nb_apt_echantillon);

                // The shared contour state is not touched in this branch. Only the caller's sample
                // count, after the rounding helper, decides the result.
                return Appartements_nb_apt_echantillon;
            }

        }


        #endregion
    }
}
