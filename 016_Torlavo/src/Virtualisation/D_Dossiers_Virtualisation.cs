/*
 * Holds the tantième data for lots as plain mutable classes. C_Z_Tantiemes_CriteresLot records
 * each criterion as a text label paired with a number, under a component key.
 * C_Z_Tantiemes_CriteresLot_Pour_Exportation carries the same criteria as text only, next to lot,
 * building and description columns. C_Z_Tantiemes_Coefficient stores one coefficient row as a
 * type, a criterion and five text values, and C_Z_Tantiemes_Coefficients groups such rows into
 * thirteen lists that Tous flattens into one. Every property just reads or writes its backing
 * field, and apart from Tous joining lists nothing validates, converts or computes, so any link
 * between the classes lives in their callers.
 */
#nullable enable
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Controles;
using RalsaLin.DAO;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Each criterion is stored twice: a string field holding its text, and a matching double field
    /// with the _Value suffix, so Ascenseur pairs with Ascenseur_Value and so on through Critere4.
    /// The two halves are independent, so setting one never updates the other, and a caller that
    /// changes a label must also set its number. Strings start as null until they are assigned.
    /// </summary>
    public class C_Z_Tantiemes_CriteresLot
    {
        /// <summary>
        /// This is the only key-like field of the record. Nothing here checks that it is set or
        /// unique, so two instances can share the same key.
        /// </summary>
        private string _ClefComposant;
        private string _Ascenseur;
        /// <summary>
        /// The double halves default to 0.0, so a criterion that was never assigned reads as zero
        /// rather than as missing. This field alone cannot tell an explicit zero from an unset
        /// value.
        /// </summary>
        private double _Ascenseur_Value;
        private string _Escalier;
        private double _Escalier_Value;
        private string _ECS;
        private double _ECS_Value;
        private string _Chauffage;
        private double _Chauffage_Value;
        private string _ENR;
        private double _ENR_Value;
        private string _Nature;
        private double _Nature_Value;
        private string _Activite;
        private double _Activite_Value;
        private string _Surface;
        private double _Surface_Value;
        private string _Etage;
        private double _Etage_Value;
        private string _HSP;
        private double _HSP_Value;
        private string _Vue;
        private double _Vue_Value;
        private string _Eclairement;
        private double _Eclairement_Value;
        private string _Critere1;
        private double _Critere1_Value;
        private string _Critere2;
        private double _Critere2_Value;
        private string _Critere3;
        private double _Critere3_Value;
        private string _Critere4;
        private double _Critere4_Value;

        /// <summary>
        /// It is written on one line, unlike the other properties, but it behaves the same way: a
        /// plain pass-through to the backing field.
        /// </summary>
        public string ClefComposant { get { return this._ClefComposant; } set { this._ClefComposant = value; } }
        public string Ascenseur
        {
            get { return this._Ascenseur; }
            set { this._Ascenseur = value; }
        }
        public double Ascenseur_Value
        {
            get { return this._Ascenseur_Value; }
            set { this._Ascenseur_Value = value; }
        }
        public string Escalier
        {
            get { return this._Escalier; }
            set { this._Escalier = value; }
        }
        public double Escalier_Value
        {
            get { return this._Escalier_Value; }
            set { this._Escalier_Value = value; }
        }
        public string ECS
        {
            get { return this._ECS; }
            set { this._ECS = value; }
        }
        public double ECS_Value
        {
            get { return this._ECS_Value; }
            set { this._ECS_Value = value; }
        }
        public string Chauffage
        {
            get { return this._Chauffage; }
            set { this._Chauffage = value; }
        }
        public double Chauffage_Value
        {
            get { return this._Chauffage_Value; }
            set { this._Chauffage_Value = value; }
        }
        public string ENR
        {
            get { return this._ENR; }
            set { this._ENR = value; }
        }
        public double ENR_Value
        {
            get { return this._ENR_Value; }
            set { this._ENR_Value = value; }
        }
        public string Nature
        {
            get { return this._Nature; }
            set { this._Nature = value; }
        }
        public double Nature_Value
        {
            get { return this._Nature_Value; }
            set { this._Nature_Value = value; }
        }
        public string Activite
        {
            get { return this._Activite; }
            set { this._Activite = value; }
        }
        public double Activite_Value
        {
            get { return this._Activite_Value; }
            set { this._Activite_Value = value; }
        }
        public string Surface
        {
            get { return this._Surface; }
            set { this._Surface = value; }
        }
        public double Surface_Value
        {
            get { return this._Surface_Value; }
            set { this._Surface_Value = value; }
        }
        public string Etage
        {
            get { return this._Etage; }
            set { this._Etage = value; }
        }
        public double Etage_Value
        {
            get { return this._Etage_Value; }
            set { this._Etage_Value = value; }
        }
        public string HSP
        {
            get { return this._HSP; }
            set { this._HSP = value; }
        }
        public double HSP_Value
        {
            get { return this._HSP_Value; }
            set { this._HSP_Value = value; }
        }
        public string Vue
        {
            get { return this._Vue; }
            set { this._Vue = value; }
        }
        public double Vue_Value
        {
            get { return this._Vue_Value; }
            set { this._Vue_Value = value; }
        }
        public string Eclairement
        {
            get { return this._Eclairement; }
            set { this._Eclairement = value; }
        }
        public double Eclairement_Value
        {
            get { return this._Eclairement_Value; }
            set { this._Eclairement_Value = value; }
        }
        /// <summary>
        /// Critere1 to Critere4 repeat the same string-plus-double pairing as the named criteria.
        /// They are numbered rather than named, and the class attaches no meaning to any of them.
        /// </summary>
        public string Critere1
        {
            get { return this._Critere1; }
            set { this._Critere1 = value; }
        }
        public double Critere1_Value
        {
            get { return this._Critere1_Value; }
            set { this._Critere1_Value = value; }
        }
        public string Critere2
        {
            get { return this._Critere2; }
            set { this._Critere2 = value; }
        }
        public double Critere2_Value
        {
            get { return this._Critere2_Value; }
            set { this._Critere2_Value = value; }
        }
        public string Critere3
        {
            get { return this._Critere3; }
            set { this._Critere3 = value; }
        }
        public double Critere3_Value
        {
            get { return this._Critere3_Value; }
            set { this._Critere3_Value = value; }
        }
        public string Critere4
        {
            get { return this._Critere4; }
            set { this._Critere4 = value; }
        }
        public double Critere4_Value
        {
            get { return this._Critere4_Value; }
            set { this._Critere4_Value = value; }
        }
    } // fin Class

    /// <summary>
    /// It carries the same sixteen criteria as C_Z_Tantiemes_CriteresLot, Ascenseur through
    /// Eclairement plus Critere1 to Critere4, but as strings only. It has no _Value doubles and no
    /// ClefComposant, and it adds Lot, Batiment and Description. Any number meant to appear here
    /// must be turned into text before it is assigned.
    /// </summary>
    public class C_Z_Tantiemes_CriteresLot_Pour_Exportation
    {
        /// <summary>
        /// Lot, Batiment and Description exist only on this class. Every string here starts as null
        /// until it is set, so an unfilled column stays null rather than empty.
        /// </summary>
        private string _Lot;
        private string _Batiment;
        private string _Description;
        private string _Ascenseur;
        private string _Escalier;
        private string _ECS;
        private string _Chauffage;
        private string _ENR;
        private string _Nature;
        private string _Activite;
        private string _Surface;
        private string _Etage;
        private string _HSP;
        private string _Vue;
        private string _Eclairement;
        private string _Critere1;
        private string _Critere2;
        private string _Critere3;
        private string _Critere4;

        public string Lot
        {
            get { return this._Lot; }
            set { this._Lot = value; }
        }
        public string Batiment
        {
            get { return this._Batiment; }
            set { this._Batiment = value; }
        }
        public string Description
        {
            get { return this._Description; }
            set { this._Description = value; }
        }
        public string Ascenseur
        {
            get { return this._Ascenseur; }
            set { this._Ascenseur = value; }
        }
        public string Escalier
        {
            get { return this._Escalier; }
            set { this._Escalier = value; }
        }
        public string ECS
        {
            get { return this._ECS; }
            set { this._ECS = value; }
        }
        public string Chauffage
        {
            get { return this._Chauffage; }
            set { this._Chauffage = value; }
        }
        public string ENR
        {
            get { return this._ENR; }
            set { this._ENR = value; }
        }
        public string Nature
        {
            get { return this._Nature; }
            set { this._Nature = value; }
        }
        public string Activite
        {
            get { return this._Activite; }
            set { this._Activite = value; }
        }
        public string Surface
        {
            get { return this._Surface; }
            set { this._Surface = value; }
        }
        public string Etage
        {
            get { return this._Etage; }
            set { this._Etage = value; }
        }
        public string HSP
        {
            get { return this._HSP; }
            set { this._HSP = value; }
        }
        public string Vue
        {
            get { return this._Vue; }
            set { this._Vue = value; }
        }
        public string Eclairement
        {
            get { return this._Eclairement; }
            set { this._Eclairement = value; }
        }
        public string Critere1
        {
            get { return this._Critere1; }
            set { this._Critere1 = value; }
        }
        public string Critere2
        {
            get { return this._Critere2; }
            set { this._Critere2 = value; }
        }
        public string Critere3
        {
            get { return this._Critere3; }
            set { this._Critere3 = value; }
        }
        public string Critere4
        {
            get { return this._Critere4; }
            set { this._Critere4 = value; }
        }
    } // fin Class

    /// <summary>
    /// One coefficient row: TypeCoef and Critere label it, and Valeur1 to Valeur5 hold up to five
    /// values. All of them are strings, so any numeric use needs parsing outside this class.
    /// </summary>
    public class C_Z_Tantiemes_Coefficient
    {
        private string _TypeCoef;
        private string _Critere;
        /// <summary>
        /// Nothing enforces that all five value slots are filled, or that they hold numeric text.
        /// </summary>
        private string _Valeur1;
        private string _Valeur2;
        private string _Valeur3;
        private string _Valeur4;
        private string _Valeur5;

        public string TypeCoef
        {
            get { return this._TypeCoef; }
            set { this._TypeCoef = value; }
        }
        public string Critere
        {
            get { return this._Critere; }
            set { this._Critere = value; }
        }
        public string Valeur1
        {
            get { return this._Valeur1; }
            set { this._Valeur1 = value; }
        }
        public string Valeur2
        {
            get { return this._Valeur2; }
            set { this._Valeur2 = value; }
        }
        public string Valeur3
        {
            get { return this._Valeur3; }
            set { this._Valeur3 = value; }
        }
        public string Valeur4
        {
            get { return this._Valeur4; }
            set { this._Valeur4 = value; }
        }
        public string Valeur5
        {
            get { return this._Valeur5; }
            set { this._Valeur5 = value; }
        }
    } // fin Class

    /// <summary>
    /// Groups coefficient rows into thirteen lists, one per criterion family. The caller decides
    /// which list a row goes into, since nothing here reads a row's TypeCoef or Critere to sort it.
    /// </summary>
    public class C_Z_Tantiemes_Coefficients
    {
        /// <summary>
        /// Each list is created empty at construction, so the getters return a usable list that
        /// callers can Add to directly. A fresh instance therefore has zero rows in every group
        /// rather than null lists.
        /// </summary>
        private List<C_Z_Tantiemes_Coefficient> _nature = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _HSP = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Etage = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Activité = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Eclairement = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _ECS = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Vue = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Chauffage = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _ENR = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Spe1 = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Spe2 = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Spe3 = new List<C_Z_Tantiemes_Coefficient>();
        private List<C_Z_Tantiemes_Coefficient> _Spe4 = new List<C_Z_Tantiemes_Coefficient>();

        /// <summary>
        /// Setters replace the whole list reference rather than copying into it. The instance then
        /// shares that list with the caller, so later changes on either side are seen by both.
        /// Assigning null leaves the group null and makes Tous throw.
        /// </summary>
        public List<C_Z_Tantiemes_Coefficient> nature
        {
            get { return this._nature; }
            set { this._nature = value; }
        }// fin Property nature
        public List<C_Z_Tantiemes_Coefficient> HSP
        {
            get { return this._HSP; }
            set { this._HSP = value; }
        }// fin Property HSP
        public List<C_Z_Tantiemes_Coefficient> Etage
        {
            get { return this._Etage; }
            set { this._Etage = value; }
        }// fin Property Etage

        /// <summary>
        /// The property and its backing field keep the accented é in Activité, unlike Activite in
        /// the lot classes. Code that matches these names as text must use the accented spelling
        /// here.
        /// </summary>
        public List<C_Z_Tantiemes_Coefficient> Activité
        {
            get { return this._Activité; }
            set { this._Activité = value; }
        }// fin Property Activité
        public List<C_Z_Tantiemes_Coefficient> Eclairement
        {
            get { return this._Eclairement; }
            set { this._Eclairement = value; }
        }// fin Property Eclairement
        public List<C_Z_Tantiemes_Coefficient> Vue
        {
            get { return this._Vue; }
            set { this._Vue = value; }
        }// fin Property Vue
        /// <summary>
        /// The properties are declared in the order Vue, Chauffage, ECS, ENR, which differs from
        /// the order in which Tous appends them. Only Tous fixes the flattened order.
        /// </summary>
        public List<C_Z_Tantiemes_Coefficient> Chauffage
        {
            get { return this._Chauffage; }
            set { this._Chauffage = value; }
        }
        public List<C_Z_Tantiemes_Coefficient> ECS
        {
            get { return this._ECS; }
            set { this._ECS = value; }
        }
        public List<C_Z_Tantiemes_Coefficient> ENR
        {
            get { return this._ENR; }
            set { this._ENR = value; }
        }
        public List<C_Z_Tantiemes_Coefficient> Spe1
        {
            get { return this._Spe1; }
            set { this._Spe1 = value; }
        }
        public List<C_Z_Tantiemes_Coefficient> Spe2
        {
            get { return this._Spe2; }
            set { this._Spe2 = value; }
        }
        public List<C_Z_Tantiemes_Coefficient> Spe3
        {
            get { return this._Spe3; }
            set { this._Spe3 = value; }
        }
        public List<C_Z_Tantiemes_Coefficient> Spe4
        {
            get { return this._Spe4; }
            set { this._Spe4 = value; }
        }

        /// <summary>
        /// Builds a list by appending every group in a fixed order: nature, HSP, Etage, Activité,
        /// Eclairement, ECS, Vue, Chauffage, ENR, then Spe1 to Spe4, keeping each group's own
        /// order. For example, with two rows in nature, three in HSP and every other group empty,
        /// the result has five entries, with nature's two first. Rows are not deduplicated, so a
        /// row placed in two groups appears twice.
        /// </summary>
        public List<C_Z_Tantiemes_Coefficient> Tous()
        {
            // The returned list is new on every call, so adding or removing entries in it leaves
            // the groups untouched. The rows themselves are shared references, so editing a row's
            // fields through the result also edits it in its group.
            List<C_Z_Tantiemes_Coefficient> L = new List<C_Z_Tantiemes_Coefficient>();
            // ToList copies each group before AddRange appends it. If a group is null, ToList
            // throws ArgumentNullException and no partial list is returned.
            L.AddRange(_nature.ToList());
            L.AddRange(_HSP.ToList());
            L.AddRange(_Etage.ToList());
            L.AddRange(_Activité.ToList());
            L.AddRange(_Eclairement.ToList());
            // ECS is appended here, before Vue and Chauffage, even though its property is declared
            // after them. Callers that rely on positions in the result must follow this order.
            L.AddRange(_ECS.ToList());
            L.AddRange(_Vue.ToList());
            L.AddRange(_Chauffage.ToList());
            L.AddRange(_ENR.ToList());
            L.AddRange(_Spe1.ToList());
            L.AddRange(_Spe2.ToList());
            L.AddRange(_Spe3.ToList());
            L.AddRange(_Spe4.ToList());
            // When every group is empty the result is an empty list, never null.
            return L;
        } // fin fonction
    } // fin Class

} // fin NameSpace
