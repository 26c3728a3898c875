/*
 * Holds one property record as a flat set of string values covering the ordering party, owner,
 * tenant, building, mission and operator, plus free notes. Every field starts as null and is
 * reached only through a pass-through property, so nothing is parsed, checked or trimmed on the
 * way in or out. Whoever fills the object decides the format of dates, codes and flags, and every
 * reader must cope with null. The only logic is in two helpers that blank the lot and the internal
 * location when they hold the out-of-copropriété label, and they treat case and null differently.
 */
using System;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Plain data holder with the implicit parameterless constructor. No member depends on another
    /// being set first, so properties can be filled in any order or left partly empty.
    /// </summary>
    public class C_General_Bien
    {

        #region "Declarations" 

        //Champs de la Table GENERAL_BIEN

        //Bloc Données relative au PROPRIETAIRE
        private string _DOrdre_Type_Proprietaire = null; // C_LISTE_TYPE_MAITRE_OUVRAGE
        private string _DOrdre_Type_Apporteur = null; // C_LISTE_TYPE_MAITRE_OUVRAGE
        private string _DOrdre_Type_Locataire = null; // C_LISTE_TYPE_MAITRE_OUVRAGE
        private string _DOrdre_Type_Notaire = null; // C_LISTE_TYPE_MAITRE_OUVRAGE
        private string _DOrdre_Type_Autre = null; // C_LISTE_TYPE_MAITRE_OUVRAGE
        /// <summary>
        /// This is a value distinct from the five typed slots above, and setting it changes none of
        /// them.
        /// </summary>
        private string _DOrdre_Type = null; // Nom_Type_Proprietaire de MAITRE_OUVRAGE                                                                                                                                // C_LISTE_TYPE_MAITRE_OUVRAGE
        private string _DOrdre_Entete = null; // Entete_Proprietaire de MAITRE_OUVRAGE
        private string _DOrdre_Nom = null; // Nom_Proprietaire de MAITRE_OUVRAGE
        private string _DOrdre_Adresse1 = null; // Adresse_Proprietaire ďż˝ adapter de MAITRE_OUVRAGE
        private string _DOrdre_Departement = null; // Dpt_commune_Proprietaire de MAITRE_OUVRAGE
        private string _DOrdre_Commune = null; // Nom_commune_Proprietaire de MAITRE_OUVRAGE
        private string _DOrdre_Tel = null; // Tel de MAITRE_OUVRAGE
        private string _DOrdre_Mail = null; // Mail de MAITRE_OUVRAGE
                                           //Bloc "PROPRIETAIRE"

        private string _Prop_Entete = null; // Entete_Proprietaire de MAITRE_OUVRAGE
        /// <summary>
        /// The owner block mirrors the ordering-party contact fields but is stored apart. Writing
        /// DOrdre_Nom leaves Prop_Nom untouched, so a caller wanting both must set both.
        /// </summary>
        private string _Prop_Nom = null; // Nom_Proprietaire de MAITRE_OUVRAGE
        private string _Prop_Adresse1 = null; // Adresse_Proprietaire ďż˝ adapter de MAITRE_OUVRAGE
        private string _Prop_Departement = null; // Dpt_commune_Proprietaire de MAITRE_OUVRAGE
        private string _Prop_Commune = null; // Nom_commune_Proprietaire de MAITRE_OUVRAGE
        private string _Prop_Tel = null; // Tel de MAITRE_OUVRAGE
        private string _Prop_Mail = null; // Mail de MAITRE_OUVRAGE
        /// <summary>
        /// SIREN is kept as text, so leading zeros or spaces survive exactly as given. No length or
        /// digit check happens here.
        /// </summary>
        private string _Prop_SIREN = null; // SIREN de MAITRE_OUVRAGE

        //Bloc Donnďż˝es du LOCATAIRE
        private string _LOC_Entete = null; // Entete_locataire DE LOCATAIRE OCCUPANT
        private string _LOC_Nom = null; // Nom_locataire de LOCATAIRE OCCUPANT
        private string _LOC_Adresse1 = null; // Adresse_locataire ďż˝ adapter de LOCATAIRE OCCUPANT
        private string _LOC_Departement = null; // Dpt_commune_locataire de LOCATAIRE OCCUPANT
        private string _LOC_Commune = null; // Nom_commune_locataire de LOCATAIRE OCCUPANT
        private string _Loc_Tel = null; // Tel de LOCATAIRE OCCUPANT
        private string _Loc_Mail = null; // Mail de LOCATAIRE OCCUPANT
        //Bloc Donnďż˝es du Bien objet de ce RAPPORT
        private string _Immeuble_Adresse1 = null; // Adresse_Adresse_1_immeuble de BIEN OPERATION
        private string _Immeuble_Departement = null; // Code dpt_commune_immeuble de BIEN OPERATION
        private string _Immeuble_Commune = null; // Nom_commune_immeuble de BIEN OPERATION
        private string _Immeuble_Accompagnateur = null; // Accompagnateur de BIEN OPERATION
        private string _Immeuble_Accomp_Signature = null; // Accompagnateur de BIEN OPERATION
        /// <summary>
        /// Three lot fields are stored separately, and only _Immeuble_Lot feeds
        /// bien_lot_sans_HorsCopro below.
        /// </summary>
        private string _Immeuble_Lot = null; // Code de lot_immeuble de BIEN OPERATION
        private string _Immeuble_Lot_DPE = null; // Code de lot_immeuble de BIEN OPERATION
        private string _Immeuble_Lot_DPE_RPLS = null; // Code de lot_immeuble de BIEN OPERATION
        private string _Immeuble_Cadastre = null; // Cadastre de BIEN OPERATION
        private string _Immeuble_Parcelle = null; // Parcelle_cadastrale de BIEN OPERATION
        /// <summary>
        /// Read through bien_lieu_interne_sans_HorsCopro, which blanks the exact out-of-copropriété
        /// label.
        /// </summary>
        private string _Immeuble_Loc_copro = null; // copro de BIEN OPERATION
        private string _Immeuble_Nature_bien = null; // Nature_bien_immeuble de BIEN OPERATION
        private string _Immeuble_Type_bien = null; // Type_bien_immeuble de BIEN OPERATION
        /// <summary>
        /// Free text. The cases listed in its comment are not enforced, so any string or null is
        /// accepted.
        /// </summary>
        private string _Immeuble_Type_Dossier = null; // Type_Dossier de ANCIEN / NEUF / DANS L'ANCIEN
        private string _Immeuble_Occupe_vide = null; // Occupe_vide en PLUS pour aide en cas de clic droit sur nav rapport
        private string _Immeuble_Description = null; // Description_immeuble de BIEN OPERATION
        /// <summary>
        /// Coordinates are one string, with no latitude/longitude split or numeric check in this
        /// class.
        /// </summary>
        private string _Immeuble_coord_GPS = null;
        private string _Immeuble_Invariant_fiscal = null; // Invariant_fiscal de BIEN OPERATION
        private string _Immeuble_No_Voie = null; // No_voie de BIEN OPERATION
        private string _Immeuble_Type_Voie = null; // Type_Voie de BIEN OPERATION
        private string _Immeuble_Voie = null; // Adresse_Adresse_2_immeuble BIEN OPERATION
        private string _Immeuble_Insee = null; // Code_Insee_immeuble BIEN OPERATION
        private string _Immeuble_Reference_programme_Travaux = null;
        /// <summary>
        /// Mission block. Durations, dates and times are strings, so any comparison or arithmetic
        /// needs the caller to parse them in the format they were written in.
        /// </summary>
        private string _Ref_interne_mission = null; // Ref_interne_duree_mission_mission BIEN OPERATION / MISSION
        private string _Mission_Num_Dossier = null; // Num_Dossier_interne_mission
        private string _Mission_Num_Antecedant = null; // Num_Antecedant_affaire (interne pour liaison mission de facon transparente pour utilisateur)
        private string _Mission_Duree_mission = null; // Duree_mission
        private string _Mission_Date_Visite = null; // Date_visite_interne_mission
        private string _Mission_Date_Rapport = null; // Date_Rapport
        /// <summary>
        /// The three scheduled-mission strings are independent, and none is derived from another
        /// here.
        /// </summary>
        private string _Mission_Missions_programmees = null;
        private string _Mission_Missions_programmees_expertise = null;
        private string _Mission_Missions_programmees_plus = null;
        private string _Mission_Heure_Arrivee = null;
        private string _Societe_Sous_traitance = null;
        /// <summary>
        /// Operator block. The full name and its family-name, first-name and gender parts are
        /// separate fields with no splitting logic here, so they can disagree if set
        /// inconsistently.
        /// </summary>
        private string _Gen_Nom_operateur = null; // Nom_operateur
        private string _Gen_Nom_operateur_UniquementNomFamille = null; // Nom_operateur
        private string _Gen_Nom_operateur_UniquementPreNom = null; // Nom_operateur
        private string _Gen_Nom_operateur_Genre = null; // Nom_operateur
        /// <summary>
        /// The plain and BET company values are distinct fields, and setting one leaves the other
        /// as it was.
        /// </summary>
        private string _Gen_certif_societe = null; // Nom_societe
        private string _Gen_certif_societeBET = null; // Nom_societe
        private string _Gen_num_certif = null; // Num_certificat_operateur
        /// <summary>
        /// Certificate dates are text like the mission dates, and expiry is not checked against any
        /// clock in this class.
        /// </summary>
        private string _Gen_certif_date = null; // Date_obtention_certificat_operateur
        private string _Gen_sigature_operateur = null; // Fic_Signature_operateur
        private string _Gen_certif_date_ob = null; // Date_expiration_certificat_operateur
        private string _Gen_Initiales_operateur = null;
        private string _Gen_certif_PDF = null;
        /// <summary>
        /// Stored as text with no unit recorded in this class.
        /// </summary>
        private string _duree_ouverture_dossier = null;// Duree_ouverture_dossier
        private string _Conseil_Impression_DPE = null;
        private string _Texte_memo_terrain = null;
        private string _Notes_libres = null; // Champ MEMO notes_libre
        /// <summary>
        /// Kept as a string, not a bool. This class gives it no meaning, so its accepted values
        /// come from the code that sets and reads it.
        /// </summary>
        private string _Notes_libres_IS_PNG = null;
        /// <summary>
        /// Second-contact block, stored apart from the owner fields above, including its own postal
        /// code field, which the other blocks do not have.
        /// </summary>
        private string _Prop_PC_Nom = null; // Prenom et nom du contact 2
        private string _Prop_PC_Adresse = null; // Adresse du contact 2
        private string _Prop_PC_Commune = null; // complement adresse contact 2
        private string _Prop_PC_CP = null; // code postal du contact 2
        private string _Prop_PC_Num_immatriculation = null; // numéro immatriculation du contact 2
        private string _Prop_PC_Tel_Fax = null; // telephone fax du contact 2
        private string _Meteo = null;// Meteo saisie par operateur
        /// <summary>
        /// Plain text. Nothing here fills it from the running assembly.
        /// </summary>
        private string _VersionLogiciel = null;
        #endregion TABLE GENERAL BIEN

        #region "PROPRIETES & ACCESSEURS"
        /// <summary>
        /// Every property below is a direct get/set over its backing field, with no validation, no
        /// null coalescing and no change notification. Assigning null or an empty string is kept as
        /// is.
        /// </summary>
        public string DOrdre_Type_Proprietaire { get => _DOrdre_Type_Proprietaire; set => _DOrdre_Type_Proprietaire = value; }
        public string DOrdre_Type_Apporteur { get => _DOrdre_Type_Apporteur; set => _DOrdre_Type_Apporteur = value; }
        public string DOrdre_Type_Locataire { get => _DOrdre_Type_Locataire; set => _DOrdre_Type_Locataire = value; }
        public string DOrdre_Type_Notaire { get => _DOrdre_Type_Notaire; set => _DOrdre_Type_Notaire = value; }
        public string DOrdre_Type_Autre { get => _DOrdre_Type_Autre; set => _DOrdre_Type_Autre = value; }
        public string DOrdre_Type { get => _DOrdre_Type; set => _DOrdre_Type = value; }
        public string DOrdre_Entete { get => _DOrdre_Entete; set => _DOrdre_Entete = value; }
        public string DOrdre_Nom { get => _DOrdre_Nom; set => _DOrdre_Nom = value; }
        public string DOrdre_Adresse1 { get => _DOrdre_Adresse1; set => _DOrdre_Adresse1 = value; }
        public string DOrdre_Departement { get => _DOrdre_Departement; set => _DOrdre_Departement = value; }
        public string DOrdre_Commune { get => _DOrdre_Commune; set => _DOrdre_Commune = value; }
        public string DOrdre_Tel { get => _DOrdre_Tel; set => _DOrdre_Tel = value; }
        public string DOrdre_Mail { get => _DOrdre_Mail; set => _DOrdre_Mail = value; }

        public string Prop_Entete { get => _Prop_Entete; set => _Prop_Entete = value; }
        public string Prop_Nom { get => _Prop_Nom; set => _Prop_Nom = value; }
        public string Prop_Adresse1 { get => _Prop_Adresse1; set => _Prop_Adresse1 = value; }
        public string Prop_Departement { get => _Prop_Departement; set => _Prop_Departement = value; }
        public string Prop_Commune { get => _Prop_Commune; set => _Prop_Commune = value; }
        public string Prop_Tel { get => _Prop_Tel; set => _Prop_Tel = value; }
        public string Prop_Mail { get => _Prop_Mail; set => _Prop_Mail = value; }
        public string Prop_SIREN { get => _Prop_SIREN; set => _Prop_SIREN = value; }

        /// <summary>
        /// These property names keep the same LOC_/Loc_ casing as their fields.
        /// </summary>
        public string LOC_Entete { get => _LOC_Entete; set => _LOC_Entete = value; }
        public string LOC_Nom { get => _LOC_Nom; set => _LOC_Nom = value; }
        public string LOC_Adresse1 { get => _LOC_Adresse1; set => _LOC_Adresse1 = value; }
        public string LOC_Departement { get => _LOC_Departement; set => _LOC_Departement = value; }
        public string LOC_Commune { get => _LOC_Commune; set => _LOC_Commune = value; }
        public string Loc_Tel { get => _Loc_Tel; set => _Loc_Tel = value; }
        public string Loc_Mail { get => _Loc_Mail; set => _Loc_Mail = value; }
        public string Immeuble_Adresse1 { get => _Immeuble_Adresse1; set => _Immeuble_Adresse1 = value; }
        public string Immeuble_Departement { get => _Immeuble_Departement; set => _Immeuble_Departement = value; }
        public string Immeuble_Commune { get => _Immeuble_Commune; set => _Immeuble_Commune = value; }
        public string Immeuble_Accompagnateur { get => _Immeuble_Accompagnateur; set => _Immeuble_Accompagnateur = value; }
        public string Meteo { get => _Meteo; set => _Meteo = value; }
        public string Immeuble_Accomp_Signature { get => _Immeuble_Accomp_Signature; set => _Immeuble_Accomp_Signature = value; }
        public string Immeuble_Lot { get => _Immeuble_Lot; set => _Immeuble_Lot = value; }
        public string Immeuble_Lot_DPE { get => _Immeuble_Lot_DPE; set => _Immeuble_Lot_DPE = value; }
        public string Immeuble_Lot_DPE_RPLS { get => _Immeuble_Lot_DPE_RPLS; set => _Immeuble_Lot_DPE_RPLS = value; }
        /// <summary>
        /// Returns the lot code, or an empty string when there is none or it equals the
        /// out-of-copropriété label ignoring case, so it never returns null. Example: "Hors
        /// Copropriété" lowers to "hors copropriété" and yields "", while "Lot 12" is returned
        /// unchanged.
        /// </summary>
        public string bien_lot_sans_HorsCopro()
        {
            // Starting from an empty string is what makes the null case return "" rather than
            // null.
            string Immeuble_Lot2 = "";
            // This guard is needed because calling ToLower on a null reference would throw
            // NullReferenceException.
            if (Immeuble_Lot != null)
            {
                // ToLower uses the current culture, and the literal contains an accented é. A
                // value spelled without the accent ("hors copropriete") does not match and is
                // returned as the lot.
                if (Immeuble_Lot.ToLower() != "hors copropriété")
                {
                    Immeuble_Lot2 = Immeuble_Lot;
                }

            }
            return Immeuble_Lot2;
        }
        /// <summary>
        /// Cadastre and parcel are separate strings, and nothing here joins them.
        /// </summary>
        public string Immeuble_Cadastre { get => _Immeuble_Cadastre; set => _Immeuble_Cadastre = value; }
        public string Immeuble_Parcelle { get => _Immeuble_Parcelle; set => _Immeuble_Parcelle = value; }
        public string Immeuble_Loc_copro { get => _Immeuble_Loc_copro; set => _Immeuble_Loc_copro = value; }
        /// <summary>
        /// Applies the same idea as bien_lot_sans_HorsCopro to the internal location, with two
        /// differences a caller must handle: a null field gives null rather than "", and the label
        /// match is case-sensitive. Example: "Hors copropriété" gives "", "hors copropriété" comes
        /// back unchanged, and null stays null.
        /// </summary>
        public string bien_lieu_interne_sans_HorsCopro()
        {
            // Starting from null, not "", is why a null field returns null.
            string Immeuble_Loc_copro2 = null;
            if (Immeuble_Loc_copro != null)
            {
                // This is ordinal, case-sensitive equality via the string == operator, with no
                // trimming, so a trailing space defeats the match.
                if (Immeuble_Loc_copro == "Hors copropriété")
                {
                    Immeuble_Loc_copro2 = "";
                }
                else { Immeuble_Loc_copro2 = Immeuble_Loc_copro; }
            }
            return Immeuble_Loc_copro2;
        }
        public string Immeuble_Nature_bien { get => _Immeuble_Nature_bien; set => _Immeuble_Nature_bien = value; }
        public string Immeuble_Type_bien { get => _Immeuble_Type_bien; set => _Immeuble_Type_bien = value; }
        /// <summary>
        /// No set of allowed values is enforced, so any string, including null, is accepted.
        /// </summary>
        public string Immeuble_Type_Dossier { get => _Immeuble_Type_Dossier; set => _Immeuble_Type_Dossier = value; }
        public string Immeuble_Occupe_vide { get => _Immeuble_Occupe_vide; set => _Immeuble_Occupe_vide = value; }
        public string Immeuble_Description { get => _Immeuble_Description; set => _Immeuble_Description = value; }
        public string Immeuble_coord_GPS { get => _Immeuble_coord_GPS; set => _Immeuble_coord_GPS = value; }
        public string Immeuble_Invariant_fiscal { get => _Immeuble_Invariant_fiscal; set => _Immeuble_Invariant_fiscal = value; }
        public string Immeuble_No_Voie { get => _Immeuble_No_Voie; set => _Immeuble_No_Voie = value; }
        public string Immeuble_Type_Voie { get => _Immeuble_Type_Voie; set => _Immeuble_Type_Voie = value; }
        public string Immeuble_Voie { get => _Immeuble_Voie; set => _Immeuble_Voie = value; }
        public string Immeuble_Insee { get => _Immeuble_Insee; set => _Immeuble_Insee = value; }
        public string Immeuble_Reference_programme_Travaux { get => _Immeuble_Reference_programme_Travaux; set => _Immeuble_Reference_programme_Travaux = value; }
        public string Ref_interne_mission { get => _Ref_interne_mission; set => _Ref_interne_mission = value; }
        public string Mission_Num_Dossier { get => _Mission_Num_Dossier; set => _Mission_Num_Dossier = value; }
        /// <summary>
        /// Stores only the linking value; no lookup of the linked mission happens here.
        /// </summary>
        public string Mission_Num_Antecedant { get => _Mission_Num_Antecedant; set => _Mission_Num_Antecedant = value; }
        public string Mission_Duree_mission { get => _Mission_Duree_mission; set => _Mission_Duree_mission = value; }
        public string Mission_Date_Visite { get => _Mission_Date_Visite; set => _Mission_Date_Visite = value; }
        public string Mission_Date_Rapport { get => _Mission_Date_Rapport; set => _Mission_Date_Rapport = value; }
        public string Mission_Missions_programmees { get => _Mission_Missions_programmees; set => _Mission_Missions_programmees = value; }
        public string Mission_Missions_programmees_expertise { get => _Mission_Missions_programmees_expertise; set => _Mission_Missions_programmees_expertise = value; }
        public string Mission_Missions_programmees_plus { get => _Mission_Missions_programmees_plus; set => _Mission_Missions_programmees_plus = value; }
        public string Mission_Heure_Arrivee { get => _Mission_Heure_Arrivee; set => _Mission_Heure_Arrivee = value; }
        public string Societe_Sous_traitance { get => _Societe_Sous_traitance; set => _Societe_Sous_traitance = value; }
        public string Gen_Nom_operateur { get => _Gen_Nom_operateur; set => _Gen_Nom_operateur = value; }
        public string Gen_Nom_operateur_UniquementNomFamille { get => _Gen_Nom_operateur_UniquementNomFamille; set => _Gen_Nom_operateur_UniquementNomFamille = value; }
        public string Gen_Nom_operateur_UniquementPreNom { get => _Gen_Nom_operateur_UniquementPreNom; set => _Gen_Nom_operateur_UniquementPreNom = value; }
        public string Gen_Nom_operateur_Genre { get => _Gen_Nom_operateur_Genre; set => _Gen_Nom_operateur_Genre = value; }
        public string Gen_certif_societe { get => _Gen_certif_societe; set => _Gen_certif_societe = value; }
        public string Gen_certif_societeBET { get => _Gen_certif_societeBET; set => _Gen_certif_societeBET = value; }
        public string Gen_num_certif { get => _Gen_num_certif; set => _Gen_num_certif = value; }
        public string Gen_certif_date { get => _Gen_certif_date; set => _Gen_certif_date = value; }
        /// <summary>
        /// Holds whatever string the caller sets, and this class neither opens nor checks what it
        /// refers to.
        /// </summary>
        public string Gen_sigature_operateur { get => _Gen_sigature_operateur; set => _Gen_sigature_operateur = value; }
        public string Gen_certif_date_ob { get => _Gen_certif_date_ob; set => _Gen_certif_date_ob = value; }
        public string Gen_Initiales_operateur { get => _Gen_Initiales_operateur; set => _Gen_Initiales_operateur = value; }
        public string Gen_certif_PDF { get => _Gen_certif_PDF; set => _Gen_certif_PDF = value; }
        public string duree_ouverture_dossier { get => _duree_ouverture_dossier; set => _duree_ouverture_dossier = value; }
        public string Conseil_Impression_DPE { get => _Conseil_Impression_DPE; set => _Conseil_Impression_DPE = value; }
        public string Texte_memo_terrain { get => _Texte_memo_terrain; set => _Texte_memo_terrain = value; }
        /// <summary>
        /// Notes_libres and Texte_memo_terrain are separate free-text values, and neither is copied
        /// into the other.
        /// </summary>
        public string Notes_libres { get => _Notes_libres; set => _Notes_libres = value; }
        public string Notes_libres_IS_PNG { get => _Notes_libres_IS_PNG; set => _Notes_libres_IS_PNG = value; }
        public string Prop_PC_Nom { get => _Prop_PC_Nom; set => _Prop_PC_Nom = value; }
        public string Prop_PC_Adresse { get => _Prop_PC_Adresse; set => _Prop_PC_Adresse = value; }
        public string Prop_PC_Commune { get => _Prop_PC_Commune; set => _Prop_PC_Commune = value; }
        public string Prop_PC_CP { get => _Prop_PC_CP; set => _Prop_PC_CP = value; }
        public string Prop_PC_Num_immatriculation { get => _Prop_PC_Num_immatriculation; set => _Prop_PC_Num_immatriculation = value; }
        public string Prop_PC_Tel_Fax { get => _Prop_PC_Tel_Fax; set => _Prop_PC_Tel_Fax = value; }
        /// <summary>
        /// No copy, equality or serialisation members are defined, so two instances compare by
        /// reference as inherited from object.
        /// </summary>
        public string VersionLogiciel { get => _VersionLogiciel; set => _VersionLogiciel = value; }
        #endregion Accesseur
    }
}
