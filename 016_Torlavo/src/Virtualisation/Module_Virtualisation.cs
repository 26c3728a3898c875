/*
 * Defines plain records of strings that describe report parts (a reference, a name and sometimes a
 * zone reference) and general items such as colours, each paired with a holder class that keeps
 * one static list of those records for the whole process. Holders have no instance state, and each
 * list starts null until some caller assigns one through a setter. Most holders expose two
 * properties over the same backing field, so a list assigned through either one is returned by
 * both. Records are mutable after construction through their setters.
 */
using Microsoft.VisualBasic;
using System.CodeDom;
using System.Collections.Generic;
using static Torlavo.Virtualisation.Accueil;
using static Torlavo.Virtualisation.Form_Envoie_MSI;
using System.Security.AccessControl;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds one condition entry. Unlike the sibling record types, its filled constructor does not
    /// take a reference.
    /// </summary>
    public class C_CREP_Etat_Conservation
    {
        private string _ref_parties;
        private string _NomParties;

        public C_CREP_Etat_Conservation() { }

        /// <summary>
        /// Sets only NomParties, so ref_parties stays null until it is assigned through its setter.
        /// </summary>
        public C_CREP_Etat_Conservation(string __NomParties)
        {
            _NomParties = __NomParties;
        }

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }
    }
    /// <summary>
    /// Keeps a single list for every caller, because both the field and the property are static and
    /// no instance of this class holds data.
    /// </summary>
    public class Liste_CREP_Degradation
    {
        /// <summary>
        /// Null until a caller assigns a list, so reading CREP_Degradation and calling Add on it
        /// first would throw NullReferenceException.
        /// </summary>
        private static List<C_CREP_Etat_Conservation> _CREP_Degradation;

        public static List<C_CREP_Etat_Conservation> CREP_Degradation
        {
            get { return _CREP_Degradation; }
            // Assigning stores the given reference without copying it, so later changes to that
            // list object show through this property, and the previous list is dropped from here.
            set { _CREP_Degradation = value; }
        }

        public static void Creer_CREP_Degradation()
        {

        }

    }
    /// <summary>
    /// Ties a part reference and a part name to a zone reference, all kept as plain strings.
    /// </summary>
    public class C_CREP_Nom_UD
    {
        private string _ref_parties;
        private string _NomParties;
        private string _ref_zone;

        public C_CREP_Nom_UD() { }

        /// <summary>
        /// Copies the three arguments, in order, into the matching fields. A null argument leaves
        /// that field null.
        /// </summary>
        public C_CREP_Nom_UD(string __ref_parties, string __NomParties, string __ref_zone)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
            _ref_zone = __ref_zone;
        }

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }

        public string ref_zone
        {
            get { return _ref_zone; }
            set { _ref_zone = value; }
        }
    }

    public class Liste_CREP_Nom_UD
    {
        /// <summary>
        /// Follows the same rule as the other holders: it is null until set, then shared by every
        /// reader in the process.
        /// </summary>
        private static List<C_CREP_Nom_UD> _CREP_Nom_UD;

        public static List<C_CREP_Nom_UD> CREP_Nom_UD
        {
            get { return _CREP_Nom_UD; }
            set { _CREP_Nom_UD = value; }
        }

        /// <summary>
        /// Reads and writes the very same field as CREP_Nom_UD, so both properties always return
        /// the same list object and assigning null through one clears the other.
        /// </summary>
        public static List<C_CREP_Nom_UD> CREP_Nom_UD_SansCreation
        {
            get { return _CREP_Nom_UD; }
            set { _CREP_Nom_UD = value; }
        }

        public static void Creer_CREP_Nom_UD()
        {

        }

    }

    /// <summary>
    /// Holds a part reference and a part name for a plan marker, with no zone reference, unlike
    /// C_CREP_Nom_UD.
    /// </summary>
    public class C_CREP_Repere_plan
    {
        private string _ref_parties;
        private string _NomParties;

        public C_CREP_Repere_plan() { }

        public C_CREP_Repere_plan(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }
    }

    public class Liste_CREP_Repere_plan
    {
        /// <summary>
        /// Shared static list of plan markers, null until one is assigned.
        /// </summary>
        private static List<C_CREP_Repere_plan> _CREP_Repere_plan;

        public static List<C_CREP_Repere_plan> CREP_Repere_plan
        {
            get { return _CREP_Repere_plan; }
            set { _CREP_Repere_plan = value; }
        }

        /// <summary>
        /// Aliases _CREP_Repere_plan, so assigning through this property replaces the list that
        /// CREP_Repere_plan returns as well.
        /// </summary>
        public static List<C_CREP_Repere_plan> CREP_Repere_plan_SansCreation
        {
            get { return _CREP_Repere_plan; }
            set { _CREP_Repere_plan = value; }
        }

        public static void Creer_CREP_Repere_plan()
        {

        }

    }

    /// <summary>
    /// Has the same three strings as C_CREP_Nom_UD, but it is a distinct type, so a list of one
    /// cannot hold records of the other.
    /// </summary>
    public class C_CREP_Revetement
    {
        private string _ref_parties;
        private string _NomParties;
        private string _ref_zone;

        public C_CREP_Revetement() { }

        public C_CREP_Revetement(string __ref_parties, string __NomParties, string __ref_zone)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
            _ref_zone = __ref_zone;
        }

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }

        public string ref_zone
        {
            get { return _ref_zone; }
            set { _ref_zone = value; }
        }
    }

    public class Liste_CREP_Revetement
    {
        private static List<C_CREP_Revetement> _CREP_Revetement;

        public static List<C_CREP_Revetement> CREP_Revetement
        {
            get { return _CREP_Revetement; }
            set { _CREP_Revetement = value; }
        }


        /// <summary>
        /// Second accessor over _CREP_Revetement. Getting or setting through it behaves exactly
        /// like CREP_Revetement.
        /// </summary>
        public static List<C_CREP_Revetement> CREP_Revetement_SansCreation
        {
            get { return _CREP_Revetement; }
            set { _CREP_Revetement = value; }
        }

        public static void Creer_CREP_Revetement()
        {

        }

    }
    /// <summary>
    /// Has the same shape as C_CREP_Revetement: a part reference, a part name and a zone reference.
    /// </summary>
    public class C_CREP_Substra
    {
        private string _ref_parties;
        private string _NomParties;
        private string _ref_zone;

        public C_CREP_Substra() { }

        public C_CREP_Substra(string __ref_parties, string __NomParties, string __ref_zone)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
            _ref_zone = __ref_zone;
        }

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }

        public string ref_zone
        {
            get { return _ref_zone; }
            set { _ref_zone = value; }
        }
    }

    public class Liste_CREP_Substra
    {
        private static List<C_CREP_Substra> _CREP_Substra;

        public static List<C_CREP_Substra> CREP_Substra
        {
            get { return _CREP_Substra; }
            set { _CREP_Substra = value; }
        }


        /// <summary>
        /// Second accessor over _CREP_Substra. Both properties see the same list object.
        /// </summary>
        public static List<C_CREP_Substra> CREP_Substra_SansCreation
        {
            get { return _CREP_Substra; }
            set { _CREP_Substra = value; }
        }

        public static void Creer_CREP_Substra()
        {

        }

    }

    /// <summary>
    /// Pairs a refPieces value with a Nom value, and either one may be null when the parameterless
    /// constructor is used.
    /// </summary>
    public class C_General_Accompagnateur
    {
        private string _refPieces;
        private string _Nom;

        public C_General_Accompagnateur() { }

        public C_General_Accompagnateur(string __refPieces, string __Nom)
        {
            _refPieces = __refPieces;
            _Nom = __Nom;
        }

        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }
    }
    public class Liste_General_Accompagnateur
    {
        private static List<C_General_Accompagnateur> _General_Accompagnateur;

        public static List<C_General_Accompagnateur> General_Accompagnateur
        {
            get { return _General_Accompagnateur; }
            set { _General_Accompagnateur = value; }
        }
        /// <summary>
        /// Shares _General_Accompagnateur with General_Accompagnateur, so an assignment through
        /// either one is seen through both.
        /// </summary>
        public static List<C_General_Accompagnateur> General_Accompagnateur_SansCreation
        {
            get { return _General_Accompagnateur; }
            set { _General_Accompagnateur = value; }
        }

        /// <summary>
        /// The method name is spelled Crrer_Liste_General_Accompagnateur, and callers must use that
        /// spelling.
        /// </summary>
        public static void Crrer_Liste_General_Accompagnateur()
        {

        }

    }

    /// <summary>
    /// Pairs a Reference string with a NomType string for one category entry.
    /// </summary>
    public class C_General_Cathegories_habitation
    {
        private string _Reference;
        private string _NomType;

        public C_General_Cathegories_habitation() { }

        public C_General_Cathegories_habitation(string __Reference, string __NomType)
        {
            _Reference = __Reference;
            _NomType = __NomType;
        }

        public string Reference
        {
            get { return _Reference; }
            set { _Reference = value; }
        }

        public string NomType
        {
            get { return _NomType; }
            set { _NomType = value; }
        }
    }



    public class Liste_General_Cathegories_habitation
    {
        private static List<C_General_Cathegories_habitation> _General_Cathegories_habitation;

        public static List<C_General_Cathegories_habitation> General_Cathegories_habitation
        {
            get { return _General_Cathegories_habitation; }
            set { _General_Cathegories_habitation = value; }
        }

        /// <summary>
        /// Spelled with an extra underscore (_Sans_Creation), unlike the other holders, while it
        /// still reads and writes _General_Cathegories_habitation.
        /// </summary>
        public static List<C_General_Cathegories_habitation> General_Cathegories_habitation_Sans_Creation
        {
            get { return _General_Cathegories_habitation; }
            set { _General_Cathegories_habitation = value; }
        }

        public static void Creer_Liste_General_Cathegories_habitation()
        {

        }

    }

    public class C_General_Couleurs
    {
        private string _RefLieux;
        private string _NomCouleur;

        public C_General_Couleurs() { }

        /// <summary>
        /// The first argument is named __reflieux in lower case but is stored in _RefLieux and read
        /// back through RefLieux.
        /// </summary>
        public C_General_Couleurs(string __reflieux, string __NomCouleur)
        {
            _RefLieux = __reflieux;
            _NomCouleur = __NomCouleur;
        }

        public string RefLieux
        {
            get { return _RefLieux; }
            set { _RefLieux = value; }
        }

        public string NomCouleur
        {
            get { return _NomCouleur; }
            set { _NomCouleur = value; }
        }
    }

    public class Liste_General_Couleurs
    {
        private static List<C_General_Couleurs> _General_Couleurs;

        /// <summary>
        /// The public name is singular (General_Couleur) while the field holds C_General_Couleurs
        /// records. Both properties of this holder expose that one field.
        /// </summary>
        public static List<C_General_Couleurs> General_Couleur
        {
            get { return _General_Couleurs; }
            set { _General_Couleurs = value; }
        }

        /// <summary>
        /// Returns the same list as General_Couleur, and setting null here also leaves
        /// General_Couleur null.
        /// </summary>
        public static List<C_General_Couleurs> General_Couleur_SansCreation
        {
            get { return _General_Couleurs; }
            set { _General_Couleurs = value; }
        }

        public static void Creer_Liste_General_Couleur()
        {

        }

    }
}
