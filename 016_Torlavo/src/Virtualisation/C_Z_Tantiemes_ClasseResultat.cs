/*
 * Holds one keyed record as a flat set of values with no behaviour. It has a key string, a
 * Batiment string, an int lot count and a total surface double. It then has ten parallel groups:
 * Surface_Ponderee, Ascenseur, Escalier, Chauffage, ECS, ENR and Critere1 to Critere4, each made
 * of one DetailsCalculs string and nine doubles. Every property passes straight through to its
 * private backing field, so no setter validates, rounds or updates any other field. The code that
 * fills an instance decides the order of assignment and keeps each group's values consistent.
 */
using System.Windows.Forms;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Torlavo.Controles;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// This is a mutable reference type, so every holder of one instance sees a value set through
    /// any reference to it. No constructor is declared, so the implicit parameterless one applies.
    /// A new instance has ClefComposant and all ten DetailsCalculs strings null, Batiment empty,
    /// and every number at zero.
    /// </summary>
    public class C_Z_Tantiemes_ClasseResultat
    {

        #region TANTIEMES

        /// <summary>
        /// This field has no initializer, so it stays null until assigned. Code reading it before
        /// assignment must allow for null, unlike Batiment, which starts as an empty string.
        /// </summary>
        private string _ClefComposant;
        /// <summary>
        /// No uniqueness or format check is made. Two instances may carry the same key, and a null
        /// or empty key is stored exactly as given.
        /// </summary>
        public string ClefComposant
        {
            get
            {
                return _ClefComposant;
            }
            // The setter only stores the value. It raises no change notification, so a control or
            // cache that read the old key is not told it changed.
            set
            {
                _ClefComposant = value;
            }
        }

        /// <summary>
        /// Starts as string.Empty, so a fresh instance reports an empty string rather than null.
        /// The setter still accepts null, and assigning it replaces the empty default.
        /// </summary>
        private string _Batiment = string.Empty;
        public string Batiment
        {
            get
            {
                return _Batiment;
            }
            set
            {
                _Batiment = value;
            }
        }

        // Nombre de lots
        private int _Nb_lots = 0;
        /// <summary>
        /// Stored as an int with no range check, so a negative count is kept as given. A fresh
        /// instance reports 0, so any reader that divides by this count must handle zero itself.
        /// Nothing here ties the count to the values in the groups below.
        /// </summary>
        public int Nb_lots
        {
            get
            {
                return _Nb_lots;
            }
            // Assigning here changes no other field. The per-group doubles keep their earlier
            // values whatever count is set.
            set
            {
                _Nb_lots = value;
            }
        }


        private double _Z_Surface_Total = 0.0;
        /// <summary>
        /// A single double with no link to the Surface_Ponderee group. Changing it does not rescale
        /// any Z_Surface_Ponderee_* value, and those values are never summed into it. Negative or
        /// NaN values are stored unchanged.
        /// </summary>
        public double Z_Surface_Total
        {
            get
            {
                return _Z_Surface_Total;
            }
            set
            {
                _Z_Surface_Total = value;
            }
        }
        // SURFACE_PONDEREE-----
        private string _Z_Surface_Ponderee_DetailsCalculs;
        /// <summary>
        /// Starts the first of ten groups that share one layout: a string, a ResultatCalculs
        /// double, four Tantiemes doubles and four Immeuble-prefixed doubles. The string has no
        /// initializer, so it reads null until set; reading its Length before assignment throws
        /// NullReferenceException.
        /// </summary>
        public string Z_Surface_Ponderee_DetailsCalculs
        {
            get
            {
                return _Z_Surface_Ponderee_DetailsCalculs;
            }
            // Any string is kept as given, including an empty one. The class never parses or
            // rebuilds it from the doubles in the group, so it can disagree with them.
            set
            {
                _Z_Surface_Ponderee_DetailsCalculs = value;
            }
        }

        private double _Z_Surface_Ponderee_ResultatCalculs = 0.0;
        /// <summary>
        /// ResultatCalculs and the Tantiemes values are separate fields. Setting this one does not
        /// recompute TantiemesBruts or any later value in the group.
        /// </summary>
        public double Z_Surface_Ponderee_ResultatCalculs
        {
            get
            {
                return _Z_Surface_Ponderee_ResultatCalculs;
            }
            set
            {
                _Z_Surface_Ponderee_ResultatCalculs = value;
            }
        }


        private double _Z_Surface_Ponderee_TantiemesBruts = 0.0;
        /// <summary>
        /// Bruts, Arrondis, Corrections and Tantiemes are four separate stores, and the class
        /// applies no rounding or sum between them. Example: after setting only this property to
        /// 123.456, TantiemesArrondis and Tantiemes both still read 0.0.
        /// </summary>
        public double Z_Surface_Ponderee_TantiemesBruts
        {
            get
            {
                return _Z_Surface_Ponderee_TantiemesBruts;
            }
            set
            {
                _Z_Surface_Ponderee_TantiemesBruts = value;
            }
        }
        private double _Z_Surface_Ponderee_TantiemesArrondis = 0.0;
        /// <summary>
        /// Although it is meant to hold a rounded figure, the type is double and the setter does
        /// not round. Assigning 12.7 stores 12.7, so any rounding must happen before the value is
        /// set.
        /// </summary>
        public double Z_Surface_Ponderee_TantiemesArrondis
        {
            get
            {
                return _Z_Surface_Ponderee_TantiemesArrondis;
            }
            set
            {
                _Z_Surface_Ponderee_TantiemesArrondis = value;
            }
        }
        private double _Z_Surface_Ponderee_TantiemesCorrections = 0.0;
        /// <summary>
        /// Accepts any double, including negative values and zero. This class never adds it to
        /// Bruts or Arrondis, so the caller must do that arithmetic.
        /// </summary>
        public double Z_Surface_Ponderee_TantiemesCorrections
        {
            get
            {
                return _Z_Surface_Ponderee_TantiemesCorrections;
            }
            set
            {
                _Z_Surface_Ponderee_TantiemesCorrections = value;
            }
        }
        private double _Z_Surface_Ponderee_Tantiemes = 0.0;
        /// <summary>
        /// Holds whatever the caller assigns and is not derived when read. If only Bruts is updated
        /// later, this value keeps its earlier figure and can contradict the rest of the group.
        /// </summary>
        public double Z_Surface_Ponderee_Tantiemes
        {
            get
            {
                return _Z_Surface_Ponderee_Tantiemes;
            }
            set
            {
                _Z_Surface_Ponderee_Tantiemes = value;
            }
        }

        private double _Z_Surface_Ponderee_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// Immeuble-prefixed values are stored per instance like every other field. If several
        /// instances are meant to carry the same figure, each copy must be assigned separately, and
        /// nothing keeps the copies equal afterwards.
        /// </summary>
        public double Z_Surface_Ponderee_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_Surface_Ponderee_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_Surface_Ponderee_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Surface_Ponderee_ImmeubleTantiemesArrondis = 0.0;
        /// <summary>
        /// Same double storage without rounding as the per-instance Arrondis field. It is
        /// independent of Z_Surface_Ponderee_TantiemesArrondis, so setting one leaves the other
        /// unchanged.
        /// </summary>
        public double Z_Surface_Ponderee_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_Surface_Ponderee_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_Surface_Ponderee_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Surface_Ponderee_ImmeubleTantiemesCorrections = 0.0;
        /// <summary>
        /// Starts at 0.0 like the other corrections, so an instance that never received a
        /// correction cannot be told apart from one whose correction was exactly zero.
        /// </summary>
        public double Z_Surface_Ponderee_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_Surface_Ponderee_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_Surface_Ponderee_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Surface_Ponderee_ImmeubleTantiemes = 0.0;
        /// <summary>
        /// Stored only and never derived from the three Immeuble values above it. A reader that
        /// needs them to agree has to check that itself.
        /// </summary>
        public double Z_Surface_Ponderee_ImmeubleTantiemes
        {
            get
            {
                return _Z_Surface_Ponderee_ImmeubleTantiemes;
            }
            set
            {
                _Z_Surface_Ponderee_ImmeubleTantiemes = value;
            }
        }

        // ASCENSEUR-----
        private string _Z_Ascenseur_DetailsCalculs;
        /// <summary>
        /// Same ten-member layout as the Surface_Ponderee group. The string starts null and the
        /// nine doubles start at 0.0, so a group that was never assigned reads as all zeros rather
        /// than as missing.
        /// </summary>
        public string Z_Ascenseur_DetailsCalculs
        {
            get
            {
                return _Z_Ascenseur_DetailsCalculs;
            }
            set
            {
                _Z_Ascenseur_DetailsCalculs = value;
            }
        }
        private double _Z_Ascenseur_ResultatCalculs = 0.0;
        /// <summary>
        /// Kept apart from Z_Surface_Ponderee_ResultatCalculs and from Z_Surface_Total. Nothing in
        /// this class copies or compares values between groups.
        /// </summary>
        public double Z_Ascenseur_ResultatCalculs
        {
            get
            {
                return _Z_Ascenseur_ResultatCalculs;
            }
            set
            {
                _Z_Ascenseur_ResultatCalculs = value;
            }
        }
        private double _Z_Ascenseur_TantiemesBruts = 0.0;
        /// <summary>
        /// Being double, repeated sums written here carry binary rounding. For example, 0.1 + 0.2
        /// is stored as 0.30000000000000004, so exact equality checks on these figures can fail.
        /// </summary>
        public double Z_Ascenseur_TantiemesBruts
        {
            get
            {
                return _Z_Ascenseur_TantiemesBruts;
            }
            set
            {
                _Z_Ascenseur_TantiemesBruts = value;
            }
        }
        private double _Z_Ascenseur_TantiemesArrondis = 0.0;
        public double Z_Ascenseur_TantiemesArrondis
        {
            get
            {
                return _Z_Ascenseur_TantiemesArrondis;
            }
            set
            {
                _Z_Ascenseur_TantiemesArrondis = value;
            }
        }
        private double _Z_Ascenseur_TantiemesCorrections = 0.0;
        /// <summary>
        /// No sign check: a negative correction is stored as given and never applied to any other
        /// Ascenseur field by this class.
        /// </summary>
        public double Z_Ascenseur_TantiemesCorrections
        {
            get
            {
                return _Z_Ascenseur_TantiemesCorrections;
            }
            set
            {
                _Z_Ascenseur_TantiemesCorrections = value;
            }
        }
        private double _Z_Ascenseur_Tantiemes = 0.0;
        /// <summary>
        /// Read exactly as last written. Setting Z_Ascenseur_TantiemesBruts or
        /// Z_Ascenseur_TantiemesCorrections afterwards leaves it unchanged.
        /// </summary>
        public double Z_Ascenseur_Tantiemes
        {
            get
            {
                return _Z_Ascenseur_Tantiemes;
            }
            set
            {
                _Z_Ascenseur_Tantiemes = value;
            }
        }


        private double _Z_Ascenseur_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// The Ascenseur Immeuble set is independent of the Surface_Ponderee Immeuble set. Each
        /// group keeps its own four values, and none of them is derived from another.
        /// </summary>
        public double Z_Ascenseur_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_Ascenseur_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_Ascenseur_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Ascenseur_ImmeubleTantiemesArrondis = 0.0;
        public double Z_Ascenseur_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_Ascenseur_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_Ascenseur_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Ascenseur_ImmeubleTantiemesCorrections = 0.0;
        /// <summary>
        /// Like every setter in this class, it stores NaN or infinity without complaint. Any later
        /// sum over these fields then yields NaN or infinity.
        /// </summary>
        public double Z_Ascenseur_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_Ascenseur_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_Ascenseur_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Ascenseur_ImmeubleTantiemes = 0.0;
        /// <summary>
        /// No relation is enforced between this value and the per-instance Z_Ascenseur_Tantiemes.
        /// They can differ freely.
        /// </summary>
        public double Z_Ascenseur_ImmeubleTantiemes
        {
            get
            {
                return _Z_Ascenseur_ImmeubleTantiemes;
            }
            set
            {
                _Z_Ascenseur_ImmeubleTantiemes = value;
            }
        }

        // ESCALIER-----
        private string _Z_Escalier_DetailsCalculs;
        /// <summary>
        /// The Escalier group repeats the same ten members. There is no array or indexer over the
        /// groups, so code that walks all of them must name each property explicitly.
        /// </summary>
        public string Z_Escalier_DetailsCalculs
        {
            get
            {
                return _Z_Escalier_DetailsCalculs;
            }
            set
            {
                _Z_Escalier_DetailsCalculs = value;
            }
        }
        private double _Z_Escalier_ResultatCalculs = 0.0;
        /// <summary>
        /// Starts at 0.0, so a reader cannot tell a computed zero from a value that was never
        /// written. Code that needs that difference must track it outside this class.
        /// </summary>
        public double Z_Escalier_ResultatCalculs
        {
            get
            {
                return _Z_Escalier_ResultatCalculs;
            }
            set
            {
                _Z_Escalier_ResultatCalculs = value;
            }
        }
        private double _Z_Escalier_TantiemesBruts = 0.0;
        public double Z_Escalier_TantiemesBruts
        {
            get
            {
                return _Z_Escalier_TantiemesBruts;
            }
            set
            {
                _Z_Escalier_TantiemesBruts = value;
            }
        }
        private double _Z_Escalier_TantiemesArrondis = 0.0;
        /// <summary>
        /// Not rounded on assignment: a value such as 4.5 stays 4.5 until a caller writes a whole
        /// number.
        /// </summary>
        public double Z_Escalier_TantiemesArrondis
        {
            get
            {
                return _Z_Escalier_TantiemesArrondis;
            }
            set
            {
                _Z_Escalier_TantiemesArrondis = value;
            }
        }
        private double _Z_Escalier_TantiemesCorrections = 0.0;
        public double Z_Escalier_TantiemesCorrections
        {
            get
            {
                return _Z_Escalier_TantiemesCorrections;
            }
            set
            {
                _Z_Escalier_TantiemesCorrections = value;
            }
        }
        private double _Z_Escalier_Tantiemes = 0.0;
        /// <summary>
        /// Holds the last value assigned. It is not derived from the Bruts, Arrondis and
        /// Corrections fields that precede it.
        /// </summary>
        public double Z_Escalier_Tantiemes
        {
            get
            {
                return _Z_Escalier_Tantiemes;
            }
            set
            {
                _Z_Escalier_Tantiemes = value;
            }
        }

        private double _Z_Escalier_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// Stored per instance, so two instances can hold different Escalier Immeuble figures even
        /// when they are meant to agree.
        /// </summary>
        public double Z_Escalier_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_Escalier_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_Escalier_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Escalier_ImmeubleTantiemesArrondis = 0.0;
        public double Z_Escalier_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_Escalier_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_Escalier_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Escalier_ImmeubleTantiemesCorrections = 0.0;
        public double Z_Escalier_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_Escalier_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_Escalier_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Escalier_ImmeubleTantiemes = 0.0;
        /// <summary>
        /// Independent of the three Escalier Immeuble values above it. Updating any of them leaves
        /// this one as it was.
        /// </summary>
        public double Z_Escalier_ImmeubleTantiemes
        {
            get
            {
                return _Z_Escalier_ImmeubleTantiemes;
            }
            set
            {
                _Z_Escalier_ImmeubleTantiemes = value;
            }
        }

        // CHAUFFAGE-----
        private string _Z_Chauffage_DetailsCalculs;
        /// <summary>
        /// The Chauffage group has the same shape as the others. Its DetailsCalculs string starts
        /// null and stays null unless a caller sets it, even after every number in the group has
        /// been written.
        /// </summary>
        public string Z_Chauffage_DetailsCalculs
        {
            get
            {
                return _Z_Chauffage_DetailsCalculs;
            }
            set
            {
                _Z_Chauffage_DetailsCalculs = value;
            }
        }
        private double _Z_Chauffage_ResultatCalculs = 0.0;
        /// <summary>
        /// Example: setting this to 250.0 leaves Z_Chauffage_TantiemesBruts at 0.0. Every dependent
        /// value must be written by the caller.
        /// </summary>
        public double Z_Chauffage_ResultatCalculs
        {
            get
            {
                return _Z_Chauffage_ResultatCalculs;
            }
            set
            {
                _Z_Chauffage_ResultatCalculs = value;
            }
        }
        private double _Z_Chauffage_TantiemesBruts = 0.0;
        public double Z_Chauffage_TantiemesBruts
        {
            get
            {
                return _Z_Chauffage_TantiemesBruts;
            }
            set
            {
                _Z_Chauffage_TantiemesBruts = value;
            }
        }
        private double _Z_Chauffage_TantiemesArrondis = 0.0;
        /// <summary>
        /// A double field with no rounding step, like the other Arrondis members. The value stored
        /// is exactly the double passed in.
        /// </summary>
        public double Z_Chauffage_TantiemesArrondis
        {
            get
            {
                return _Z_Chauffage_TantiemesArrondis;
            }
            set
            {
                _Z_Chauffage_TantiemesArrondis = value;
            }
        }
        private double _Z_Chauffage_TantiemesCorrections = 0.0;
        public double Z_Chauffage_TantiemesCorrections
        {
            get
            {
                return _Z_Chauffage_TantiemesCorrections;
            }
            set
            {
                _Z_Chauffage_TantiemesCorrections = value;
            }
        }
        private double _Z_Chauffage_Tantiemes = 0.0;
        /// <summary>
        /// Plain storage: reading it never combines Bruts, Arrondis or Corrections.
        /// </summary>
        public double Z_Chauffage_Tantiemes
        {
            get
            {
                return _Z_Chauffage_Tantiemes;
            }
            set
            {
                _Z_Chauffage_Tantiemes = value;
            }
        }


        private double _Z_Chauffage_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// The Chauffage Immeuble values are separate copies per instance, with nothing that keeps
        /// them equal across instances.
        /// </summary>
        public double Z_Chauffage_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_Chauffage_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_Chauffage_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Chauffage_ImmeubleTantiemesArrondis = 0.0;
        public double Z_Chauffage_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_Chauffage_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_Chauffage_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Chauffage_ImmeubleTantiemesCorrections = 0.0;
        public double Z_Chauffage_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_Chauffage_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_Chauffage_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Chauffage_ImmeubleTantiemes = 0.0;
        /// <summary>
        /// No link to Z_Chauffage_Tantiemes. Both hold whatever was last assigned to each.
        /// </summary>
        public double Z_Chauffage_ImmeubleTantiemes
        {
            get
            {
                return _Z_Chauffage_ImmeubleTantiemes;
            }
            set
            {
                _Z_Chauffage_ImmeubleTantiemes = value;
            }
        }

        // ECS -----

        private string _Z_ECS_DetailsCalculs;
        /// <summary>
        /// The ECS group follows the same ten-member pattern. Its string is null by default, and
        /// its numbers are zero by default.
        /// </summary>
        public string Z_ECS_DetailsCalculs
        {
            get
            {
                return _Z_ECS_DetailsCalculs;
            }
            set
            {
                _Z_ECS_DetailsCalculs = value;
            }
        }
        private double _Z_ECS_ResultatCalculs = 0.0;
        /// <summary>
        /// Setting this value leaves the ECS Tantiemes fields untouched. There is no recomputation
        /// on write.
        /// </summary>
        public double Z_ECS_ResultatCalculs
        {
            get
            {
                return _Z_ECS_ResultatCalculs;
            }
            set
            {
                _Z_ECS_ResultatCalculs = value;
            }
        }
        private double _Z_ECS_TantiemesBruts = 0.0;
        public double Z_ECS_TantiemesBruts
        {
            get
            {
                return _Z_ECS_TantiemesBruts;
            }
            set
            {
                _Z_ECS_TantiemesBruts = value;
            }
        }
        private double _Z_ECS_TantiemesArrondis = 0.0;
        public double Z_ECS_TantiemesArrondis
        {
            get
            {
                return _Z_ECS_TantiemesArrondis;
            }
            set
            {
                _Z_ECS_TantiemesArrondis = value;
            }
        }
        private double _Z_ECS_TantiemesCorrections = 0.0;
        /// <summary>
        /// A negative or zero correction is stored as given, and this class never applies it to
        /// another value.
        /// </summary>
        public double Z_ECS_TantiemesCorrections
        {
            get
            {
                return _Z_ECS_TantiemesCorrections;
            }
            set
            {
                _Z_ECS_TantiemesCorrections = value;
            }
        }
        private double _Z_ECS_Tantiemes = 0.0;
        /// <summary>
        /// Last written value only, so it can disagree with the ECS Bruts and Arrondis fields if
        /// they are updated separately.
        /// </summary>
        public double Z_ECS_Tantiemes
        {
            get
            {
                return _Z_ECS_Tantiemes;
            }
            set
            {
                _Z_ECS_Tantiemes = value;
            }
        }


        private double _Z_ECS_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// Per-instance storage. Assigning one instance does not touch another instance's Immeuble
        /// values.
        /// </summary>
        public double Z_ECS_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_ECS_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_ECS_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_ECS_ImmeubleTantiemesArrondis = 0.0;
        public double Z_ECS_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_ECS_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_ECS_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_ECS_ImmeubleTantiemesCorrections = 0.0;
        public double Z_ECS_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_ECS_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_ECS_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_ECS_ImmeubleTantiemes = 0.0;
        /// <summary>
        /// Independent of the other ECS Immeuble fields, with no derivation on read or write.
        /// </summary>
        public double Z_ECS_ImmeubleTantiemes
        {
            get
            {
                return _Z_ECS_ImmeubleTantiemes;
            }
            set
            {
                _Z_ECS_ImmeubleTantiemes = value;
            }
        }

        // ENR -----

        private string _Z_ENR_DetailsCalculs;
        /// <summary>
        /// The ENR group uses the same ten-member layout. Its string starts null, and its nine
        /// doubles start at 0.0.
        /// </summary>
        public string Z_ENR_DetailsCalculs
        {
            get
            {
                return _Z_ENR_DetailsCalculs;
            }
            set
            {
                _Z_ENR_DetailsCalculs = value;
            }
        }
        private double _Z_ENR_ResultatCalculs = 0.0;
        /// <summary>
        /// Stored as given. Setting this value does not update any ENR Tantiemes field.
        /// </summary>
        public double Z_ENR_ResultatCalculs
        {
            get
            {
                return _Z_ENR_ResultatCalculs;
            }
            set
            {
                _Z_ENR_ResultatCalculs = value;
            }
        }
        private double _Z_ENR_TantiemesBruts = 0.0;
        public double Z_ENR_TantiemesBruts
        {
            get
            {
                return _Z_ENR_TantiemesBruts;
            }
            set
            {
                _Z_ENR_TantiemesBruts = value;
            }
        }
        private double _Z_ENR_TantiemesArrondis = 0.0;
        /// <summary>
        /// No rounding is applied: assigning 7.25 keeps 7.25.
        /// </summary>
        public double Z_ENR_TantiemesArrondis
        {
            get
            {
                return _Z_ENR_TantiemesArrondis;
            }
            set
            {
                _Z_ENR_TantiemesArrondis = value;
            }
        }
        private double _Z_ENR_TantiemesCorrections = 0.0;
        public double Z_ENR_TantiemesCorrections
        {
            get
            {
                return _Z_ENR_TantiemesCorrections;
            }
            set
            {
                _Z_ENR_TantiemesCorrections = value;
            }
        }
        private double _Z_ENR_Tantiemes = 0.0;
        /// <summary>
        /// Holds only the value last assigned, with no sum over the ENR Bruts, Arrondis or
        /// Corrections fields.
        /// </summary>
        public double Z_ENR_Tantiemes
        {
            get
            {
                return _Z_ENR_Tantiemes;
            }
            set
            {
                _Z_ENR_Tantiemes = value;
            }
        }

        private double _Z_ENR_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// A per-instance copy, so several instances can hold different ENR Immeuble figures, and
        /// nothing here makes them match.
        /// </summary>
        public double Z_ENR_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_ENR_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_ENR_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_ENR_ImmeubleTantiemesArrondis = 0.0;
        public double Z_ENR_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_ENR_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_ENR_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_ENR_ImmeubleTantiemesCorrections = 0.0;
        public double Z_ENR_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_ENR_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_ENR_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_ENR_ImmeubleTantiemes = 0.0;
        /// <summary>
        /// Not derived from the three ENR Immeuble values above it, so it can disagree with them.
        /// </summary>
        public double Z_ENR_ImmeubleTantiemes
        {
            get
            {
                return _Z_ENR_ImmeubleTantiemes;
            }
            set
            {
                _Z_ENR_ImmeubleTantiemes = value;
            }
        }

        // CRITERE_1-----
        private string _Z_Critere1_DetailsCalculs;
        /// <summary>
        /// Critere1 to Critere4 repeat the layout under numbered names. Because there is no
        /// collection over them, adding a fifth group means adding ten more members and updating
        /// every reader and writer by name.
        /// </summary>
        public string Z_Critere1_DetailsCalculs
        {
            get
            {
                return _Z_Critere1_DetailsCalculs;
            }
            set
            {
                _Z_Critere1_DetailsCalculs = value;
            }
        }
        private double _Z_Critere1_ResultatCalculs = 0.0;
        /// <summary>
        /// Setting this value leaves Z_Critere1_TantiemesBruts and the later Critere1 fields
        /// unchanged.
        /// </summary>
        public double Z_Critere1_ResultatCalculs
        {
            get
            {
                return _Z_Critere1_ResultatCalculs;
            }
            set
            {
                _Z_Critere1_ResultatCalculs = value;
            }
        }
        private double _Z_Critere1_TantiemesBruts = 0.0;
        public double Z_Critere1_TantiemesBruts
        {
            get
            {
                return _Z_Critere1_TantiemesBruts;
            }
            set
            {
                _Z_Critere1_TantiemesBruts = value;
            }
        }
        private double _Z_Critere1_TantiemesArrondis = 0.0;
        /// <summary>
        /// A double with no rounding step. The caller decides whether a whole number is written.
        /// </summary>
        public double Z_Critere1_TantiemesArrondis
        {
            get
            {
                return _Z_Critere1_TantiemesArrondis;
            }
            set
            {
                _Z_Critere1_TantiemesArrondis = value;
            }
        }
        private double _Z_Critere1_TantiemesCorrections = 0.0;
        public double Z_Critere1_TantiemesCorrections
        {
            get
            {
                return _Z_Critere1_TantiemesCorrections;
            }
            set
            {
                _Z_Critere1_TantiemesCorrections = value;
            }
        }
        private double _Z_Critere1_Tantiemes = 0.0;
        /// <summary>
        /// Read back exactly as last set. No Critere1 field is combined on read.
        /// </summary>
        public double Z_Critere1_Tantiemes
        {
            get
            {
                return _Z_Critere1_Tantiemes;
            }
            set
            {
                _Z_Critere1_Tantiemes = value;
            }
        }


        private double _Z_Critere1_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// Stored per instance, like every other Immeuble value.
        /// </summary>
        public double Z_Critere1_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_Critere1_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_Critere1_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Critere1_ImmeubleTantiemesArrondis = 0.0;
        public double Z_Critere1_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_Critere1_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_Critere1_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Critere1_ImmeubleTantiemesCorrections = 0.0;
        public double Z_Critere1_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_Critere1_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_Critere1_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Critere1_ImmeubleTantiemes = 0.0;
        public double Z_Critere1_ImmeubleTantiemes
        {
            get
            {
                return _Z_Critere1_ImmeubleTantiemes;
            }
            set
            {
                _Z_Critere1_ImmeubleTantiemes = value;
            }
        }

        // CRITERE_2-----
        private string _Z_Critere2_DetailsCalculs;
        /// <summary>
        /// Same layout for Critere2. The string starts null, the doubles start at zero, and no
        /// member depends on another.
        /// </summary>
        public string Z_Critere2_DetailsCalculs
        {
            get
            {
                return _Z_Critere2_DetailsCalculs;
            }
            set
            {
                _Z_Critere2_DetailsCalculs = value;
            }
        }
        private double _Z_Critere2_ResultatCalculs = 0.0;
        public double Z_Critere2_ResultatCalculs
        {
            get
            {
                return _Z_Critere2_ResultatCalculs;
            }
            set
            {
                _Z_Critere2_ResultatCalculs = value;
            }
        }
        private double _Z_Critere2_TantiemesBruts = 0.0;
        /// <summary>
        /// Independent of the Critere1 Bruts value: this class never copies values between
        /// criteria.
        /// </summary>
        public double Z_Critere2_TantiemesBruts
        {
            get
            {
                return _Z_Critere2_TantiemesBruts;
            }
            set
            {
                _Z_Critere2_TantiemesBruts = value;
            }
        }
        private double _Z_Critere2_TantiemesArrondis = 0.0;
        public double Z_Critere2_TantiemesArrondis
        {
            get
            {
                return _Z_Critere2_TantiemesArrondis;
            }
            set
            {
                _Z_Critere2_TantiemesArrondis = value;
            }
        }
        private double _Z_Critere2_TantiemesCorrections = 0.0;
        public double Z_Critere2_TantiemesCorrections
        {
            get
            {
                return _Z_Critere2_TantiemesCorrections;
            }
            set
            {
                _Z_Critere2_TantiemesCorrections = value;
            }
        }
        private double _Z_Critere2_Tantiemes = 0.0;
        /// <summary>
        /// Holds the last value assigned and is not recomputed from the other Critere2 fields.
        /// </summary>
        public double Z_Critere2_Tantiemes
        {
            get
            {
                return _Z_Critere2_Tantiemes;
            }
            set
            {
                _Z_Critere2_Tantiemes = value;
            }
        }


        private double _Z_Critere2_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// The Critere2 Immeuble figures are per-instance copies, not shared between instances.
        /// </summary>
        public double Z_Critere2_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_Critere2_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_Critere2_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Critere2_ImmeubleTantiemesArrondis = 0.0;
        public double Z_Critere2_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_Critere2_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_Critere2_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Critere2_ImmeubleTantiemesCorrections = 0.0;
        public double Z_Critere2_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_Critere2_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_Critere2_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Critere2_ImmeubleTantiemes = 0.0;
        public double Z_Critere2_ImmeubleTantiemes
        {
            get
            {
                return _Z_Critere2_ImmeubleTantiemes;
            }
            set
            {
                _Z_Critere2_ImmeubleTantiemes = value;
            }
        }

        // CRITERE_3-----
        private string _Z_Critere3_DetailsCalculs;
        /// <summary>
        /// Critere3 follows the same pattern. A group that is never filled reads as a null string
        /// and nine zeros.
        /// </summary>
        public string Z_Critere3_DetailsCalculs
        {
            get
            {
                return _Z_Critere3_DetailsCalculs;
            }
            set
            {
                _Z_Critere3_DetailsCalculs = value;
            }
        }
        private double _Z_Critere3_ResultatCalculs = 0.0;
        public double Z_Critere3_ResultatCalculs
        {
            get
            {
                return _Z_Critere3_ResultatCalculs;
            }
            set
            {
                _Z_Critere3_ResultatCalculs = value;
            }
        }
        private double _Z_Critere3_TantiemesBruts = 0.0;
        /// <summary>
        /// Any double is accepted, including NaN, and it is stored without a range check.
        /// </summary>
        public double Z_Critere3_TantiemesBruts
        {
            get
            {
                return _Z_Critere3_TantiemesBruts;
            }
            set
            {
                _Z_Critere3_TantiemesBruts = value;
            }
        }
        private double _Z_Critere3_TantiemesArrondis = 0.0;
        public double Z_Critere3_TantiemesArrondis
        {
            get
            {
                return _Z_Critere3_TantiemesArrondis;
            }
            set
            {
                _Z_Critere3_TantiemesArrondis = value;
            }
        }
        private double _Z_Critere3_TantiemesCorrections = 0.0;
        public double Z_Critere3_TantiemesCorrections
        {
            get
            {
                return _Z_Critere3_TantiemesCorrections;
            }
            set
            {
                _Z_Critere3_TantiemesCorrections = value;
            }
        }
        private double _Z_Critere3_Tantiemes = 0.0;
        /// <summary>
        /// The stored value only, with no derivation from Critere3 Bruts, Arrondis or Corrections.
        /// </summary>
        public double Z_Critere3_Tantiemes
        {
            get
            {
                return _Z_Critere3_Tantiemes;
            }
            set
            {
                _Z_Critere3_Tantiemes = value;
            }
        }


        private double _Z_Critere3_ImmeubleTantiemesBruts = 0.0;
        /// <summary>
        /// A per-instance copy, with nothing that keeps it equal across instances.
        /// </summary>
        public double Z_Critere3_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_Critere3_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_Critere3_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Critere3_ImmeubleTantiemesArrondis = 0.0;
        public double Z_Critere3_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_Critere3_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_Critere3_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Critere3_ImmeubleTantiemesCorrections = 0.0;
        public double Z_Critere3_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_Critere3_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_Critere3_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Critere3_ImmeubleTantiemes = 0.0;
        public double Z_Critere3_ImmeubleTantiemes
        {
            get
            {
                return _Z_Critere3_ImmeubleTantiemes;
            }
            set
            {
                _Z_Critere3_ImmeubleTantiemes = value;
            }
        }

        // CRITERE_4-----
        private string _Z_Critere4_DetailsCalculs;
        /// <summary>
        /// Critere4 is the last of the ten groups and has the same ten members. Its string starts
        /// null and its doubles start at 0.0.
        /// </summary>
        public string Z_Critere4_DetailsCalculs
        {
            get
            {
                return _Z_Critere4_DetailsCalculs;
            }
            set
            {
                _Z_Critere4_DetailsCalculs = value;
            }
        }
        private double _Z_Critere4_ResultatCalculs = 0.0;
        public double Z_Critere4_ResultatCalculs
        {
            get
            {
                return _Z_Critere4_ResultatCalculs;
            }
            set
            {
                _Z_Critere4_ResultatCalculs = value;
            }
        }
        private double _Z_Critere4_TantiemesBruts = 0.0;
        /// <summary>
        /// Setting this value changes no other Critere4 field, and no field in any other group.
        /// </summary>
        public double Z_Critere4_TantiemesBruts
        {
            get
            {
                return _Z_Critere4_TantiemesBruts;
            }
            set
            {
                _Z_Critere4_TantiemesBruts = value;
            }
        }
        private double _Z_Critere4_TantiemesArrondis = 0.0;
        public double Z_Critere4_TantiemesArrondis
        {
            get
            {
                return _Z_Critere4_TantiemesArrondis;
            }
            set
            {
                _Z_Critere4_TantiemesArrondis = value;
            }
        }
        private double _Z_Critere4_TantiemesCorrections = 0.0;
        /// <summary>
        /// No sign or range check is made, and the correction is never applied to another value by
        /// this class.
        /// </summary>
        public double Z_Critere4_TantiemesCorrections
        {
            get
            {
                return _Z_Critere4_TantiemesCorrections;
            }
            set
            {
                _Z_Critere4_TantiemesCorrections = value;
            }
        }
        private double _Z_Critere4_Tantiemes = 0.0;
        /// <summary>
        /// Holds whatever was last assigned and can disagree with the other Critere4 values.
        /// </summary>
        public double Z_Critere4_Tantiemes
        {
            get
            {
                return _Z_Critere4_Tantiemes;
            }
            set
            {
                _Z_Critere4_Tantiemes = value;
            }
        }


        private double _Z_Critere4_ImmeubleTantiemesBruts = 0.0;
        public double Z_Critere4_ImmeubleTantiemesBruts
        {
            get
            {
                return _Z_Critere4_ImmeubleTantiemesBruts;
            }
            set
            {
                _Z_Critere4_ImmeubleTantiemesBruts = value;
            }
        }
        private double _Z_Critere4_ImmeubleTantiemesArrondis = 0.0;
        public double Z_Critere4_ImmeubleTantiemesArrondis
        {
            get
            {
                return _Z_Critere4_ImmeubleTantiemesArrondis;
            }
            set
            {
                _Z_Critere4_ImmeubleTantiemesArrondis = value;
            }
        }
        private double _Z_Critere4_ImmeubleTantiemesCorrections = 0.0;
        public double Z_Critere4_ImmeubleTantiemesCorrections
        {
            get
            {
                return _Z_Critere4_ImmeubleTantiemesCorrections;
            }
            set
            {
                _Z_Critere4_ImmeubleTantiemesCorrections = value;
            }
        }
        private double _Z_Critere4_ImmeubleTantiemes = 0.0;
        /// <summary>
        /// Independent of the other Critere4 Immeuble values and of Z_Critere4_Tantiemes. It is
        /// stored and returned unchanged.
        /// </summary>
        public double Z_Critere4_ImmeubleTantiemes
        {
            get
            {
                return _Z_Critere4_ImmeubleTantiemes;
            }
            set
            {
                _Z_Critere4_ImmeubleTantiemes = value;
            }
        }
        #endregion TANTIEMES
    }

}
