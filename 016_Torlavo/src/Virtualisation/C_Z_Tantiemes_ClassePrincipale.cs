/*
 * Holds one record per component for a tantièmes computation, with four static helpers that
 * reorder a list of these records. Every property is a plain get/set over its own private field,
 * so no member reads, derives or checks another. Values enter through the setters and come back
 * unchanged through the getters. The helpers take the list by ref and swap the caller's variable
 * for a newly built sorted list, reading only id_classement_champs, Batiment, Lot and Lot_int_txt.
 * Beyond the identity fields, the record holds ten groups of calculation results that share one
 * member layout, all left at their type defaults until assigned.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Mutable record with a public parameterless constructor. Strings start as null, doubles and
    /// Lot_int start at 0, and CollectionLots starts as null. The class never fills any field
    /// itself, so a caller that reads a result before setting it gets those defaults and no error.
    /// The ten groups, Z_Surface_Ponderee, Z_Ascenseur, Z_Escalier, Z_Chauffage, Z_ECS, Z_ENR and
    /// Z_Critere1 through Z_Critere4, each have exactly ten members in the same order.
    /// </summary>
    public class C_Z_Tantiemes_ClassePrincipale
    {
        /// <summary>
        /// Backing store for id_classement_champs, the only key read by Trier_id_classement_champs.
        /// It stays null until assigned.
        /// </summary>
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get
            {
                return this._id_classement_champs;
            }

            set
            {
                this._id_classement_champs = value;
            }
        }
        /// <summary>
        /// Rebinds the caller's variable to a new list sorted ascending by id_classement_champs.
        /// Other variables that point at the old list keep the old order. The element objects are
        /// the same references and are not cloned. An empty list gives a new empty list. A null
        /// list makes OrderBy throw ArgumentNullException, and a null element throws
        /// NullReferenceException in the key selector.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Tantiemes_ClassePrincipale> _liste)
        {
            // OrderBy is a stable sort with the default string comparer, so null keys come first
            // and records with equal keys keep their input order. The comparison is textual, so
            // keys "B2", "A10", "A9" come out as "A10", "A9", "B2", because '1' sorts before '9'.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }

        /// <summary>
        /// Backing store for ClefComposant. No sort or other member in this class reads it, so it
        /// has no effect on ordering.
        /// </summary>
        private string _ClefComposant;
        public string ClefComposant
        {
            get
            {
                return this._ClefComposant;
            }

            set
            {
                this._ClefComposant = value;
            }
        }

        /// <summary>
        /// Lot is text, and it is the key that Trier_Lot and Trier_Batiment_Lot sort by. It does
        /// not depend on Lot_int or Lot_int_txt.
        /// </summary>
        private string _Lot;
        public string Lot
        {
            get
            {
                return this._Lot;
            }

            set
            {
                this._Lot = value;
            }
        }

        /// <summary>
        /// Lot_int is a separate integer that defaults to 0. Nothing here keeps it in step with Lot
        /// or Lot_int_txt, so all three can disagree unless the caller sets them together. No sort
        /// helper reads it.
        /// </summary>
        private int _Lot_int;
        public int Lot_int
        {
            get
            {
                return this._Lot_int;
            }

            set
            {
                this._Lot_int = value;
            }
        }

        /// <summary>
        /// Batiment is the first key in both two-key sorts, so records are grouped by Batiment
        /// before any lot key decides their order.
        /// </summary>
        private string _Batiment;
        public string Batiment
        {
            get
            {
                return this._Batiment;
            }

            set
            {
                this._Batiment = value;
            }
        }

        /// <summary>
        /// Rebinds the caller's list to a new list ordered by Batiment, then by Lot within equal
        /// Batiment values. Ties on both keys keep their input order because OrderBy and ThenBy are
        /// stable. It has the same null and empty behaviour as Trier_id_classement_champs.
        /// </summary>
        public static void Trier_Batiment_Lot(ref List<C_Z_Tantiemes_ClassePrincipale> _liste)
        {
            // Both keys are strings, so lot order inside a building is textual. For Batiment "A"
            // with Lot "10" and "9", plus Batiment "B" with Lot "1", the result is A/10, A/9, B/1.
            _liste = _liste.OrderBy(a => a.Batiment).ThenBy(b => b.Lot).ToList();
        }

        /// <summary>
        /// Rebinds the caller's list to a new list sorted only by Lot. Batiment is ignored, so lots
        /// from different buildings that share a Lot value end up side by side in input order.
        /// </summary>
        public static void Trier_Lot(ref List<C_Z_Tantiemes_ClassePrincipale> _liste)
        {
            // The order is text order, not numeric order, even though Lot_int exists. Lots "2",
            // "10", "9" come out as "10", "2", "9", because the comparison stops at the first
            // differing character, '1' against '2'.
            _liste = _liste.OrderBy(a => a.Lot).ToList();
        }

        /// <summary>
        /// Lot_int_txt is a string that is set independently and is not derived from Lot_int. It is
        /// the second key of Trier_Batiment_Lot_int_txt.
        /// </summary>
        private string _Lot_int_txt;
        public string Lot_int_txt
        {
            get
            {
                return this._Lot_int_txt;
            }

            set
            {
                this._Lot_int_txt = value;
            }
        }

        /// <summary>
        /// Rebinds the caller's list to a new list ordered by Batiment, then by Lot_int_txt. It is
        /// built the same way as Trier_Batiment_Lot and differs only in the second key.
        /// </summary>
        public static void Trier_Batiment_Lot_int_txt(ref List<C_Z_Tantiemes_ClassePrincipale> _liste)
        {
            // Lot_int_txt is also compared as text. Only strings of equal length made of digits
            // sort in numeric order: "007" comes before "012", but "7" comes after "12". Null
            // values come first within each Batiment.
            _liste = _liste.OrderBy(a => a.Batiment).ThenBy(b => b.Lot_int_txt).ToList();
        }

        /// <summary>
        /// Free-text Description. No member here reads it, and it does not take part in any sort.
        /// </summary>
        private string _Description;
        public string Description
        {
            get
            {
                return this._Description;
            }

            set
            {
                this._Description = value;
            }
        }

        /// <summary>
        /// CollectionLots holds a reference to a list of C_Z_Tantiemes_CriteresLot. The setter
        /// stores the caller's list object itself, so later Add or Remove calls made through either
        /// reference are seen by both. The list is null until assigned.
        /// </summary>
        private List<C_Z_Tantiemes_CriteresLot> _CollectionLots;
        public List<C_Z_Tantiemes_CriteresLot> CollectionLots
        {
            get
            {
                return this._CollectionLots;
            }

            set
            {
                this._CollectionLots = value;
            }
        }

        /// <summary>
        /// CollectionLotsXML is an independent string. Setting it does not rebuild CollectionLots
        /// and setting CollectionLots does not update it, so the caller keeps the two consistent if
        /// both are used.
        /// </summary>
        private string _CollectionLotsXML;
        public string CollectionLotsXML
        {
            get
            {
                return this._CollectionLotsXML;
            }

            set
            {
                this._CollectionLotsXML = value;
            }
        }

        /// <summary>
        /// Z_Surface_Total is a single stand-alone double that belongs to none of the ten result
        /// groups. It starts at 0 and accepts any double, including negative values and NaN.
        /// </summary>
        private double _Z_Surface_Total;
        public double Z_Surface_Total
        {
            get
            {
                return this._Z_Surface_Total;
            }

            set
            {
                this._Z_Surface_Total = value;
            }
        }

        /// <summary>
        /// Start of the Z_Surface_Ponderee group, whose layout every later group repeats. The group
        /// has a DetailsCalculs string, a ResultatCalculs double, four per-record tantièmes values
        /// (Bruts, Arrondis, Corrections, final), and four matching Immeuble values. The class sets
        /// none of these, so the DetailsCalculs string stays null until written.
        /// </summary>
        private string _Z_Surface_Ponderee_DetailsCalculs;
        public string Z_Surface_Ponderee_DetailsCalculs
        {
            get
            {
                return this._Z_Surface_Ponderee_DetailsCalculs;
            }

            set
            {
                this._Z_Surface_Ponderee_DetailsCalculs = value;
            }
        }
        /// <summary>
        /// ResultatCalculs is stored as given. Nothing here links it to the TantiemesBruts value
        /// that follows.
        /// </summary>
        private double _Z_Surface_Ponderee_ResultatCalculs;
        public double Z_Surface_Ponderee_ResultatCalculs
        {
            get
            {
                return this._Z_Surface_Ponderee_ResultatCalculs;
            }

            set
            {
                this._Z_Surface_Ponderee_ResultatCalculs = value;
            }
        }
        /// <summary>
        /// TantiemesBruts, Arrondis, Corrections and Tantiemes are four independent fields. Writing
        /// one never changes another, so any rounding or correction step is done by the caller,
        /// which then stores each stage.
        /// </summary>
        private double _Z_Surface_Ponderee_TantiemesBruts;
        public double Z_Surface_Ponderee_TantiemesBruts
        {
            get
            {
                return this._Z_Surface_Ponderee_TantiemesBruts;
            }

            set
            {
                this._Z_Surface_Ponderee_TantiemesBruts = value;
            }
        }
        private double _Z_Surface_Ponderee_TantiemesArrondis;
        public double Z_Surface_Ponderee_TantiemesArrondis
        {
            get
            {
                return this._Z_Surface_Ponderee_TantiemesArrondis;
            }

            set
            {
                this._Z_Surface_Ponderee_TantiemesArrondis = value;
            }
        }
        private double _Z_Surface_Ponderee_TantiemesCorrections;
        public double Z_Surface_Ponderee_TantiemesCorrections
        {
            get
            {
                return this._Z_Surface_Ponderee_TantiemesCorrections;
            }

            set
            {
                this._Z_Surface_Ponderee_TantiemesCorrections = value;
            }
        }
        /// <summary>
        /// Z_Surface_Ponderee_Tantiemes is the last per-record value of the group. Reading it
        /// before assignment returns 0.0.
        /// </summary>
        private double _Z_Surface_Ponderee_Tantiemes;
        public double Z_Surface_Ponderee_Tantiemes
        {
            get
            {
                return this._Z_Surface_Ponderee_Tantiemes;
            }

            set
            {
                this._Z_Surface_Ponderee_Tantiemes = value;
            }
        }

        /// <summary>
        /// The Immeuble quartet is stored on every record rather than once per list. Each object in
        /// a list can hold its own copy, and nothing here forces those copies to match.
        /// </summary>
        private double _Z_Surface_Ponderee_ImmeubleTantiemesBruts;
        public double Z_Surface_Ponderee_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_Surface_Ponderee_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_Surface_Ponderee_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Surface_Ponderee_ImmeubleTantiemesArrondis;
        public double Z_Surface_Ponderee_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_Surface_Ponderee_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_Surface_Ponderee_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Surface_Ponderee_ImmeubleTantiemesCorrections;
        public double Z_Surface_Ponderee_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_Surface_Ponderee_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_Surface_Ponderee_ImmeubleTantiemesCorrections = value;
            }
        }
        /// <summary>
        /// Z_Surface_Ponderee_ImmeubleTantiemes closes the group. Like the other nine members, it
        /// accepts any double with no range check.
        /// </summary>
        private double _Z_Surface_Ponderee_ImmeubleTantiemes;
        public double Z_Surface_Ponderee_ImmeubleTantiemes
        {
            get
            {
                return this._Z_Surface_Ponderee_ImmeubleTantiemes;
            }

            set
            {
                this._Z_Surface_Ponderee_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_Ascenseur group, with the same ten members in the same order as Z_Surface_Ponderee.
        /// Its DetailsCalculs string is null until assigned, and every double starts at 0.
        /// </summary>
        private string _Z_Ascenseur_DetailsCalculs;
        public string Z_Ascenseur_DetailsCalculs
        {
            get
            {
                return this._Z_Ascenseur_DetailsCalculs;
            }

            set
            {
                this._Z_Ascenseur_DetailsCalculs = value;
            }
        }
        /// <summary>
        /// Z_Ascenseur_ResultatCalculs is independent of the Z_Ascenseur tantièmes fields below it.
        /// </summary>
        private double _Z_Ascenseur_ResultatCalculs;
        public double Z_Ascenseur_ResultatCalculs
        {
            get
            {
                return this._Z_Ascenseur_ResultatCalculs;
            }

            set
            {
                this._Z_Ascenseur_ResultatCalculs = value;
            }
        }
        private double _Z_Ascenseur_TantiemesBruts;
        public double Z_Ascenseur_TantiemesBruts
        {
            get
            {
                return this._Z_Ascenseur_TantiemesBruts;
            }

            set
            {
                this._Z_Ascenseur_TantiemesBruts = value;
            }
        }
        /// <summary>
        /// The Arrondis value is stored as given. The setter does no rounding, so a fractional
        /// double stays fractional.
        /// </summary>
        private double _Z_Ascenseur_TantiemesArrondis;
        public double Z_Ascenseur_TantiemesArrondis
        {
            get
            {
                return this._Z_Ascenseur_TantiemesArrondis;
            }

            set
            {
                this._Z_Ascenseur_TantiemesArrondis = value;
            }
        }
        private double _Z_Ascenseur_TantiemesCorrections;
        public double Z_Ascenseur_TantiemesCorrections
        {
            get
            {
                return this._Z_Ascenseur_TantiemesCorrections;
            }

            set
            {
                this._Z_Ascenseur_TantiemesCorrections = value;
            }
        }
        private double _Z_Ascenseur_Tantiemes;
        public double Z_Ascenseur_Tantiemes
        {
            get
            {
                return this._Z_Ascenseur_Tantiemes;
            }

            set
            {
                this._Z_Ascenseur_Tantiemes = value;
            }
        }

        /// <summary>
        /// The Ascenseur Immeuble values are copied onto each record by the caller. Changing one
        /// record's value does not affect other records.
        /// </summary>
        private double _Z_Ascenseur_ImmeubleTantiemesBruts;
        public double Z_Ascenseur_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_Ascenseur_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_Ascenseur_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Ascenseur_ImmeubleTantiemesArrondis;
        public double Z_Ascenseur_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_Ascenseur_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_Ascenseur_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Ascenseur_ImmeubleTantiemesCorrections;
        public double Z_Ascenseur_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_Ascenseur_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_Ascenseur_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Ascenseur_ImmeubleTantiemes;
        public double Z_Ascenseur_ImmeubleTantiemes
        {
            get
            {
                return this._Z_Ascenseur_ImmeubleTantiemes;
            }

            set
            {
                this._Z_Ascenseur_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_Escalier group, which mirrors the other groups with six per-record members followed by
        /// four Immeuble members. Nothing ties its values to the Z_Ascenseur group.
        /// </summary>
        private string _Z_Escalier_DetailsCalculs;
        public string Z_Escalier_DetailsCalculs
        {
            get
            {
                return this._Z_Escalier_DetailsCalculs;
            }

            set
            {
                this._Z_Escalier_DetailsCalculs = value;
            }
        }
        private double _Z_Escalier_ResultatCalculs;
        public double Z_Escalier_ResultatCalculs
        {
            get
            {
                return this._Z_Escalier_ResultatCalculs;
            }

            set
            {
                this._Z_Escalier_ResultatCalculs = value;
            }
        }
        /// <summary>
        /// Z_Escalier_TantiemesBruts has no link to Z_Escalier_ResultatCalculs. Both must be set
        /// explicitly.
        /// </summary>
        private double _Z_Escalier_TantiemesBruts;
        public double Z_Escalier_TantiemesBruts
        {
            get
            {
                return this._Z_Escalier_TantiemesBruts;
            }

            set
            {
                this._Z_Escalier_TantiemesBruts = value;
            }
        }
        private double _Z_Escalier_TantiemesArrondis;
        public double Z_Escalier_TantiemesArrondis
        {
            get
            {
                return this._Z_Escalier_TantiemesArrondis;
            }

            set
            {
                this._Z_Escalier_TantiemesArrondis = value;
            }
        }
        /// <summary>
        /// Corrections is stored as given and may be negative. No member adds it to Arrondis.
        /// </summary>
        private double _Z_Escalier_TantiemesCorrections;
        public double Z_Escalier_TantiemesCorrections
        {
            get
            {
                return this._Z_Escalier_TantiemesCorrections;
            }

            set
            {
                this._Z_Escalier_TantiemesCorrections = value;
            }
        }
        private double _Z_Escalier_Tantiemes;
        public double Z_Escalier_Tantiemes
        {
            get
            {
                return this._Z_Escalier_Tantiemes;
            }

            set
            {
                this._Z_Escalier_Tantiemes = value;
            }
        }

        /// <summary>
        /// Start of the Escalier Immeuble quartet, which is stored per record like the other
        /// groups.
        /// </summary>
        private double _Z_Escalier_ImmeubleTantiemesBruts;
        public double Z_Escalier_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_Escalier_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_Escalier_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Escalier_ImmeubleTantiemesArrondis;
        public double Z_Escalier_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_Escalier_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_Escalier_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Escalier_ImmeubleTantiemesCorrections;
        public double Z_Escalier_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_Escalier_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_Escalier_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Escalier_ImmeubleTantiemes;
        public double Z_Escalier_ImmeubleTantiemes
        {
            get
            {
                return this._Z_Escalier_ImmeubleTantiemes;
            }

            set
            {
                this._Z_Escalier_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_Chauffage group, with the same ten-member layout. Its doubles default to 0 and its
        /// DetailsCalculs string defaults to null.
        /// </summary>
        private string _Z_Chauffage_DetailsCalculs;
        public string Z_Chauffage_DetailsCalculs
        {
            get
            {
                return this._Z_Chauffage_DetailsCalculs;
            }

            set
            {
                this._Z_Chauffage_DetailsCalculs = value;
            }
        }
        private double _Z_Chauffage_ResultatCalculs;
        public double Z_Chauffage_ResultatCalculs
        {
            get
            {
                return this._Z_Chauffage_ResultatCalculs;
            }

            set
            {
                this._Z_Chauffage_ResultatCalculs = value;
            }
        }
        /// <summary>
        /// Setting Z_Chauffage_TantiemesBruts leaves Arrondis, Corrections and Tantiemes untouched.
        /// </summary>
        private double _Z_Chauffage_TantiemesBruts;
        public double Z_Chauffage_TantiemesBruts
        {
            get
            {
                return this._Z_Chauffage_TantiemesBruts;
            }

            set
            {
                this._Z_Chauffage_TantiemesBruts = value;
            }
        }
        private double _Z_Chauffage_TantiemesArrondis;
        public double Z_Chauffage_TantiemesArrondis
        {
            get
            {
                return this._Z_Chauffage_TantiemesArrondis;
            }

            set
            {
                this._Z_Chauffage_TantiemesArrondis = value;
            }
        }
        private double _Z_Chauffage_TantiemesCorrections;
        public double Z_Chauffage_TantiemesCorrections
        {
            get
            {
                return this._Z_Chauffage_TantiemesCorrections;
            }

            set
            {
                this._Z_Chauffage_TantiemesCorrections = value;
            }
        }
        /// <summary>
        /// Z_Chauffage_Tantiemes is an ordinary field and not a computed property. It returns
        /// whatever was last assigned.
        /// </summary>
        private double _Z_Chauffage_Tantiemes;
        public double Z_Chauffage_Tantiemes
        {
            get
            {
                return this._Z_Chauffage_Tantiemes;
            }

            set
            {
                this._Z_Chauffage_Tantiemes = value;
            }
        }

        /// <summary>
        /// Start of the Chauffage Immeuble quartet, which is independent of the per-record
        /// Chauffage values above.
        /// </summary>
        private double _Z_Chauffage_ImmeubleTantiemesBruts;
        public double Z_Chauffage_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_Chauffage_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_Chauffage_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Chauffage_ImmeubleTantiemesArrondis;
        public double Z_Chauffage_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_Chauffage_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_Chauffage_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Chauffage_ImmeubleTantiemesCorrections;
        public double Z_Chauffage_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_Chauffage_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_Chauffage_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Chauffage_ImmeubleTantiemes;
        public double Z_Chauffage_ImmeubleTantiemes
        {
            get
            {
                return this._Z_Chauffage_ImmeubleTantiemes;
            }

            set
            {
                this._Z_Chauffage_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_ECS group, with the same layout as the groups above. The name is used here as it
        /// stands.
        /// </summary>
        private string _Z_ECS_DetailsCalculs;
        public string Z_ECS_DetailsCalculs
        {
            get
            {
                return this._Z_ECS_DetailsCalculs;
            }

            set
            {
                this._Z_ECS_DetailsCalculs = value;
            }
        }
        private double _Z_ECS_ResultatCalculs;
        public double Z_ECS_ResultatCalculs
        {
            get
            {
                return this._Z_ECS_ResultatCalculs;
            }

            set
            {
                this._Z_ECS_ResultatCalculs = value;
            }
        }
        /// <summary>
        /// The ECS tantièmes stages are four separate stored doubles, and none of them is derived
        /// from another here.
        /// </summary>
        private double _Z_ECS_TantiemesBruts;
        public double Z_ECS_TantiemesBruts
        {
            get
            {
                return this._Z_ECS_TantiemesBruts;
            }

            set
            {
                this._Z_ECS_TantiemesBruts = value;
            }
        }
        private double _Z_ECS_TantiemesArrondis;
        public double Z_ECS_TantiemesArrondis
        {
            get
            {
                return this._Z_ECS_TantiemesArrondis;
            }

            set
            {
                this._Z_ECS_TantiemesArrondis = value;
            }
        }
        private double _Z_ECS_TantiemesCorrections;
        public double Z_ECS_TantiemesCorrections
        {
            get
            {
                return this._Z_ECS_TantiemesCorrections;
            }

            set
            {
                this._Z_ECS_TantiemesCorrections = value;
            }
        }
        private double _Z_ECS_Tantiemes;
        public double Z_ECS_Tantiemes
        {
            get
            {
                return this._Z_ECS_Tantiemes;
            }

            set
            {
                this._Z_ECS_Tantiemes = value;
            }
        }

        /// <summary>
        /// Start of the ECS Immeuble values, held per record with no cross-record consistency
        /// check.
        /// </summary>
        private double _Z_ECS_ImmeubleTantiemesBruts;
        public double Z_ECS_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_ECS_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_ECS_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_ECS_ImmeubleTantiemesArrondis;
        public double Z_ECS_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_ECS_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_ECS_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_ECS_ImmeubleTantiemesCorrections;
        public double Z_ECS_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_ECS_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_ECS_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_ECS_ImmeubleTantiemes;
        public double Z_ECS_ImmeubleTantiemes
        {
            get
            {
                return this._Z_ECS_ImmeubleTantiemes;
            }

            set
            {
                this._Z_ECS_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_ENR group, repeating the ten-member layout. All values stay at their defaults until a
        /// caller writes them.
        /// </summary>
        private string _Z_ENR_DetailsCalculs;
        public string Z_ENR_DetailsCalculs
        {
            get
            {
                return this._Z_ENR_DetailsCalculs;
            }

            set
            {
                this._Z_ENR_DetailsCalculs = value;
            }
        }
        private double _Z_ENR_ResultatCalculs;
        public double Z_ENR_ResultatCalculs
        {
            get
            {
                return this._Z_ENR_ResultatCalculs;
            }

            set
            {
                this._Z_ENR_ResultatCalculs = value;
            }
        }
        private double _Z_ENR_TantiemesBruts;
        public double Z_ENR_TantiemesBruts
        {
            get
            {
                return this._Z_ENR_TantiemesBruts;
            }

            set
            {
                this._Z_ENR_TantiemesBruts = value;
            }
        }
        /// <summary>
        /// Z_ENR_TantiemesArrondis keeps the exact double it is given, with no rounding applied on
        /// set.
        /// </summary>
        private double _Z_ENR_TantiemesArrondis;
        public double Z_ENR_TantiemesArrondis
        {
            get
            {
                return this._Z_ENR_TantiemesArrondis;
            }

            set
            {
                this._Z_ENR_TantiemesArrondis = value;
            }
        }
        private double _Z_ENR_TantiemesCorrections;
        public double Z_ENR_TantiemesCorrections
        {
            get
            {
                return this._Z_ENR_TantiemesCorrections;
            }

            set
            {
                this._Z_ENR_TantiemesCorrections = value;
            }
        }
        private double _Z_ENR_Tantiemes;
        public double Z_ENR_Tantiemes
        {
            get
            {
                return this._Z_ENR_Tantiemes;
            }

            set
            {
                this._Z_ENR_Tantiemes = value;
            }
        }

        /// <summary>
        /// Start of the ENR Immeuble quartet. As in the other groups, these values are not shared
        /// across records.
        /// </summary>
        private double _Z_ENR_ImmeubleTantiemesBruts;
        public double Z_ENR_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_ENR_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_ENR_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_ENR_ImmeubleTantiemesArrondis;
        public double Z_ENR_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_ENR_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_ENR_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_ENR_ImmeubleTantiemesCorrections;
        public double Z_ENR_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_ENR_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_ENR_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_ENR_ImmeubleTantiemes;
        public double Z_ENR_ImmeubleTantiemes
        {
            get
            {
                return this._Z_ENR_ImmeubleTantiemes;
            }

            set
            {
                this._Z_ENR_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_Critere1 group, the first of four criterion groups that have the same members as the
        /// named groups above.
        /// </summary>
        private string _Z_Critere1_DetailsCalculs;
        public string Z_Critere1_DetailsCalculs
        {
            get
            {
                return this._Z_Critere1_DetailsCalculs;
            }

            set
            {
                this._Z_Critere1_DetailsCalculs = value;
            }
        }
        private double _Z_Critere1_ResultatCalculs;
        public double Z_Critere1_ResultatCalculs
        {
            get
            {
                return this._Z_Critere1_ResultatCalculs;
            }

            set
            {
                this._Z_Critere1_ResultatCalculs = value;
            }
        }
        /// <summary>
        /// Critere1 tantièmes stages are stored independently. A reader relying on them assumes the
        /// caller filled every stage.
        /// </summary>
        private double _Z_Critere1_TantiemesBruts;
        public double Z_Critere1_TantiemesBruts
        {
            get
            {
                return this._Z_Critere1_TantiemesBruts;
            }

            set
            {
                this._Z_Critere1_TantiemesBruts = value;
            }
        }
        private double _Z_Critere1_TantiemesArrondis;
        public double Z_Critere1_TantiemesArrondis
        {
            get
            {
                return this._Z_Critere1_TantiemesArrondis;
            }

            set
            {
                this._Z_Critere1_TantiemesArrondis = value;
            }
        }
        private double _Z_Critere1_TantiemesCorrections;
        public double Z_Critere1_TantiemesCorrections
        {
            get
            {
                return this._Z_Critere1_TantiemesCorrections;
            }

            set
            {
                this._Z_Critere1_TantiemesCorrections = value;
            }
        }
        private double _Z_Critere1_Tantiemes;
        public double Z_Critere1_Tantiemes
        {
            get
            {
                return this._Z_Critere1_Tantiemes;
            }

            set
            {
                this._Z_Critere1_Tantiemes = value;
            }
        }

        /// <summary>
        /// Start of the Critere1 Immeuble values, held per record.
        /// </summary>
        private double _Z_Critere1_ImmeubleTantiemesBruts;
        public double Z_Critere1_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_Critere1_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_Critere1_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Critere1_ImmeubleTantiemesArrondis;
        public double Z_Critere1_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_Critere1_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_Critere1_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Critere1_ImmeubleTantiemesCorrections;
        public double Z_Critere1_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_Critere1_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_Critere1_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Critere1_ImmeubleTantiemes;
        public double Z_Critere1_ImmeubleTantiemes
        {
            get
            {
                return this._Z_Critere1_ImmeubleTantiemes;
            }

            set
            {
                this._Z_Critere1_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_Critere2 group, with the same ten-member layout. It is unrelated to Critere1 values.
        /// </summary>
        private string _Z_Critere2_DetailsCalculs;
        public string Z_Critere2_DetailsCalculs
        {
            get
            {
                return this._Z_Critere2_DetailsCalculs;
            }

            set
            {
                this._Z_Critere2_DetailsCalculs = value;
            }
        }
        private double _Z_Critere2_ResultatCalculs;
        public double Z_Critere2_ResultatCalculs
        {
            get
            {
                return this._Z_Critere2_ResultatCalculs;
            }

            set
            {
                this._Z_Critere2_ResultatCalculs = value;
            }
        }
        private double _Z_Critere2_TantiemesBruts;
        public double Z_Critere2_TantiemesBruts
        {
            get
            {
                return this._Z_Critere2_TantiemesBruts;
            }

            set
            {
                this._Z_Critere2_TantiemesBruts = value;
            }
        }
        private double _Z_Critere2_TantiemesArrondis;
        public double Z_Critere2_TantiemesArrondis
        {
            get
            {
                return this._Z_Critere2_TantiemesArrondis;
            }

            set
            {
                this._Z_Critere2_TantiemesArrondis = value;
            }
        }
        /// <summary>
        /// Z_Critere2_TantiemesCorrections defaults to 0, so an unset correction reads as no
        /// correction.
        /// </summary>
        private double _Z_Critere2_TantiemesCorrections;
        public double Z_Critere2_TantiemesCorrections
        {
            get
            {
                return this._Z_Critere2_TantiemesCorrections;
            }

            set
            {
                this._Z_Critere2_TantiemesCorrections = value;
            }
        }
        private double _Z_Critere2_Tantiemes;
        public double Z_Critere2_Tantiemes
        {
            get
            {
                return this._Z_Critere2_Tantiemes;
            }

            set
            {
                this._Z_Critere2_Tantiemes = value;
            }
        }

        /// <summary>
        /// Start of the Critere2 Immeuble quartet, with no link to the per-record Critere2 fields.
        /// </summary>
        private double _Z_Critere2_ImmeubleTantiemesBruts;
        public double Z_Critere2_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_Critere2_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_Critere2_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Critere2_ImmeubleTantiemesArrondis;
        public double Z_Critere2_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_Critere2_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_Critere2_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Critere2_ImmeubleTantiemesCorrections;
        public double Z_Critere2_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_Critere2_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_Critere2_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Critere2_ImmeubleTantiemes;
        public double Z_Critere2_ImmeubleTantiemes
        {
            get
            {
                return this._Z_Critere2_ImmeubleTantiemes;
            }

            set
            {
                this._Z_Critere2_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_Critere3 group, with the same layout. Its DetailsCalculs string is null until
        /// assigned.
        /// </summary>
        private string _Z_Critere3_DetailsCalculs;
        public string Z_Critere3_DetailsCalculs
        {
            get
            {
                return this._Z_Critere3_DetailsCalculs;
            }

            set
            {
                this._Z_Critere3_DetailsCalculs = value;
            }
        }
        private double _Z_Critere3_ResultatCalculs;
        public double Z_Critere3_ResultatCalculs
        {
            get
            {
                return this._Z_Critere3_ResultatCalculs;
            }

            set
            {
                this._Z_Critere3_ResultatCalculs = value;
            }
        }
        private double _Z_Critere3_TantiemesBruts;
        public double Z_Critere3_TantiemesBruts
        {
            get
            {
                return this._Z_Critere3_TantiemesBruts;
            }

            set
            {
                this._Z_Critere3_TantiemesBruts = value;
            }
        }
        /// <summary>
        /// Z_Critere3_TantiemesArrondis is stored without any rounding in the setter.
        /// </summary>
        private double _Z_Critere3_TantiemesArrondis;
        public double Z_Critere3_TantiemesArrondis
        {
            get
            {
                return this._Z_Critere3_TantiemesArrondis;
            }

            set
            {
                this._Z_Critere3_TantiemesArrondis = value;
            }
        }
        private double _Z_Critere3_TantiemesCorrections;
        public double Z_Critere3_TantiemesCorrections
        {
            get
            {
                return this._Z_Critere3_TantiemesCorrections;
            }

            set
            {
                this._Z_Critere3_TantiemesCorrections = value;
            }
        }
        private double _Z_Critere3_Tantiemes;
        public double Z_Critere3_Tantiemes
        {
            get
            {
                return this._Z_Critere3_Tantiemes;
            }

            set
            {
                this._Z_Critere3_Tantiemes = value;
            }
        }

        /// <summary>
        /// Start of the Critere3 Immeuble values, which each record carries separately.
        /// </summary>
        private double _Z_Critere3_ImmeubleTantiemesBruts;
        public double Z_Critere3_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_Critere3_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_Critere3_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Critere3_ImmeubleTantiemesArrondis;
        public double Z_Critere3_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_Critere3_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_Critere3_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Critere3_ImmeubleTantiemesCorrections;
        public double Z_Critere3_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_Critere3_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_Critere3_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Critere3_ImmeubleTantiemes;
        public double Z_Critere3_ImmeubleTantiemes
        {
            get
            {
                return this._Z_Critere3_ImmeubleTantiemes;
            }

            set
            {
                this._Z_Critere3_ImmeubleTantiemes = value;
            }
        }

        /// <summary>
        /// Z_Critere4 group, the last of the ten. Its ten members follow the same order as the
        /// other groups.
        /// </summary>
        private string _Z_Critere4_DetailsCalculs;
        public string Z_Critere4_DetailsCalculs
        {
            get
            {
                return this._Z_Critere4_DetailsCalculs;
            }

            set
            {
                this._Z_Critere4_DetailsCalculs = value;
            }
        }
        private double _Z_Critere4_ResultatCalculs;
        public double Z_Critere4_ResultatCalculs
        {
            get
            {
                return this._Z_Critere4_ResultatCalculs;
            }

            set
            {
                this._Z_Critere4_ResultatCalculs = value;
            }
        }
        private double _Z_Critere4_TantiemesBruts;
        public double Z_Critere4_TantiemesBruts
        {
            get
            {
                return this._Z_Critere4_TantiemesBruts;
            }

            set
            {
                this._Z_Critere4_TantiemesBruts = value;
            }
        }
        private double _Z_Critere4_TantiemesArrondis;
        public double Z_Critere4_TantiemesArrondis
        {
            get
            {
                return this._Z_Critere4_TantiemesArrondis;
            }

            set
            {
                this._Z_Critere4_TantiemesArrondis = value;
            }
        }
        private double _Z_Critere4_TantiemesCorrections;
        public double Z_Critere4_TantiemesCorrections
        {
            get
            {
                return this._Z_Critere4_TantiemesCorrections;
            }

            set
            {
                this._Z_Critere4_TantiemesCorrections = value;
            }
        }
        /// <summary>
        /// Z_Critere4_Tantiemes is a plain stored value that returns 0.0 until assigned.
        /// </summary>
        private double _Z_Critere4_Tantiemes;
        public double Z_Critere4_Tantiemes
        {
            get
            {
                return this._Z_Critere4_Tantiemes;
            }

            set
            {
                this._Z_Critere4_Tantiemes = value;
            }
        }

        private double _Z_Critere4_ImmeubleTantiemesBruts;
        public double Z_Critere4_ImmeubleTantiemesBruts
        {
            get
            {
                return this._Z_Critere4_ImmeubleTantiemesBruts;
            }

            set
            {
                this._Z_Critere4_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Critere4_ImmeubleTantiemesArrondis;
        public double Z_Critere4_ImmeubleTantiemesArrondis
        {
            get
            {
                return this._Z_Critere4_ImmeubleTantiemesArrondis;
            }

            set
            {
                this._Z_Critere4_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Critere4_ImmeubleTantiemesCorrections;
        public double Z_Critere4_ImmeubleTantiemesCorrections
        {
            get
            {
                return this._Z_Critere4_ImmeubleTantiemesCorrections;
            }

            set
            {
                this._Z_Critere4_ImmeubleTantiemesCorrections = value;
            }
        }
        /// <summary>
        /// Z_Critere4_ImmeubleTantiemes is the last member of the class. Like every other double
        /// here, it accepts any value, including NaN and negatives.
        /// </summary>
        private double _Z_Critere4_ImmeubleTantiemes;
        public double Z_Critere4_ImmeubleTantiemes
        {
            get
            {
                return this._Z_Critere4_ImmeubleTantiemes;
            }

            set
            {
                this._Z_Critere4_ImmeubleTantiemes = value;
            }
        }
    }
}
