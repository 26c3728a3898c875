/*
 * Holds, for three record kinds, the string keys under which column values are named. Each nested
 * class exposes public static string fields that its static constructor fills once, before the
 * first access to any static member of that class. The values are mostly prefix:name pairs plus
 * bare labels such as "PLAN". Several keys are shared between classes, for example "ca:nom" and
 * "cb:typeactivite" appear in all three, but each class has its own fields, so reassigning one
 * class's field leaves the others unchanged. The fields are writable, so any code can overwrite a
 * key for the rest of the process.
 */
using Interop.Word;
using RalsaLin.Document;
using Torlavo.Ressources.Imp;
using Microsoft.VisualBasic;
using PPPT = Torlavo.ExtensionsBasiques.Pppt;
using System.Drawing.Imaging;
using System.Net.Http;
using System.Web;
using System.Windows.Forms;
using Torlavo;
using Torlavo.ExtensionsBasiques;
using Torlavo.lib;
using Torlavo.lib.Facturation;
using Torlavo.lib.Font;
using Torlavo.lib.WordOOO;
using Torlavo.Maplex;
using Torlavo.Virtualisation;
using Torlavo_desktop;
using Newtonsoft.Json;
using Formulaire = Torlavo.Interface.Formulaire;

namespace Torlavo.lib.Impression
{
    internal sealed partial class Mdl_Divers_impression
    {
        internal partial class C_Rad99_Colonnes
        {
            /// <summary>
            /// The runtime calls this once, before the first static member access or instance
            /// creation, so readers see these assignments unless a field has been reassigned since.
            /// </summary>
            static C_Rad99_Colonnes()
            {
                C_Rad99_Colonnes.Col_Identifiant = "ca:id";
                C_Rad99_Colonnes.Col_Nom = "ca:nom";
                C_Rad99_Colonnes.Col_Categorie = "ele:nom";
                C_Rad99_Colonnes.Col_Departement = "cb:dpt";
                C_Rad99_Colonnes.Col_Adresse = "cb:adr";
                C_Rad99_Colonnes.Col_CP = "cb:cp";
                C_Rad99_Colonnes.Col_Commune = "cb:ville";
                C_Rad99_Colonnes.Col_NbrNiveau = "cb:nbretage";
                C_Rad99_Colonnes.Col_NivBas = "cb:premetage";
                C_Rad99_Colonnes.Col_Surface = "cb:supcons";
                C_Rad99_Colonnes.Col_NbrPiece = "cb:nbpiece";
                C_Rad99_Colonnes.Col_InterfaceSol = "cb:premsol";
                C_Rad99_Colonnes.Col_Materiau = "cb:mattypehorssolmur";
                C_Rad99_Colonnes.Col_Annee = "cb:an";
                // Col_Plan1 and Col_Plan2 differ only by the " (2)" suffix, and
                // C_Rad98_Colonnes.Col_Plan holds the same "PLAN" value as Col_Plan1.
                C_Rad99_Colonnes.Col_Plan1 = "PLAN";
                C_Rad99_Colonnes.Col_Plan2 = "PLAN (2)";
                C_Rad99_Colonnes.Col_Activite = "cb:typeactivite";
            }

            /// <summary>
            /// The public constructor is empty, but creating an instance still triggers the static
            /// constructor first if it has not yet run.
            /// </summary>
            public C_Rad99_Colonnes()
            {
            }
        }

        /// <summary>
        /// Key set for a second record kind. It shares "ca:nom", "cb:nbpiece", "cb:premsol" and
        /// "cb:typeactivite" with C_Rad99_Colonnes, and "cr:emplacementbat", "cr:etage" and
        /// "cr:superf" with C_Rad97_Colonnes.
        /// </summary>
        internal class C_Rad98_Colonnes
        {
            /// <summary>
            /// Each field is null until the static constructor below runs. These are plain fields,
            /// not constants, so a value assigned anywhere replaces the key for every later reader.
            /// </summary>
            public static string Col_Batiment;
            public static string Col_Nom;
            public static string Col_Niveau;
            public static string Col_Superficie;
            public static string Col_NbrPiece_occupe;
            public static string Col_NbrPiece;
            public static string Col_InterfaceSol;
            public static string Col_Affectation;
            public static string Col_Extraction;
            public static string Col_Soufflage;
            public static string Col_EntreeAir;
            public static string Col_Occupation;
            public static string Col_Observation;
            public static string Col_Liste_Piece;
            public static string Col_Activite;
            public static string Col_Remarque;
            public static string Col_Plan;
            static C_Rad98_Colonnes()
            {
                C_Rad98_Colonnes.Col_Batiment = "cr:emplacementbat";
                C_Rad98_Colonnes.Col_Nom = "ca:nom";
                C_Rad98_Colonnes.Col_Niveau = "cr:etage";
                C_Rad98_Colonnes.Col_Superficie = "cr:superf";
                C_Rad98_Colonnes.Col_NbrPiece_occupe = "cr:npo";
                C_Rad98_Colonnes.Col_NbrPiece = "cb:nbpiece";
                C_Rad98_Colonnes.Col_InterfaceSol = "cb:premsol";
                C_Rad98_Colonnes.Col_Affectation = "cr:affectpiece";
                C_Rad98_Colonnes.Col_Extraction = "cr:extraction";
                C_Rad98_Colonnes.Col_Soufflage = "cr:soufflage";
                C_Rad98_Colonnes.Col_EntreeAir = "cr:amenairneuf";
                C_Rad98_Colonnes.Col_Occupation = "cr:permOcc";
                // This value starts with "r:", while the other keys here use the "cr:", "cb:" or
                // "ca:" prefixes or the bare "PLAN" label.
                C_Rad98_Colonnes.Col_Observation = "r:remarque";
                C_Rad98_Colonnes.Col_Liste_Piece = "cr:comppiece";
                C_Rad98_Colonnes.Col_Activite = "cb:typeactivite";
                C_Rad98_Colonnes.Col_Remarque = "cr:remglo";
                C_Rad98_Colonnes.Col_Plan = "PLAN";
            }

            public C_Rad98_Colonnes()
            {
            }
        }

        /// <summary>
        /// Key set for a third record kind, with 25 fields, more than either class above.
        /// </summary>
        internal class C_Rad97_Colonnes
        {
            public static string Col_Batiment;
            public static string Col_Zone;
            public static string Col_Nom_Piece;
            public static string Col_Superficie;
            public static string Col_Utilisation;
            public static string Col_Niveau;
            public static string Col_Composition;
            public static string Col_Aeration;
            public static string Col_EntreeSortie;
            public static string Col_Numero;
            public static string Col_Type;
            public static string Col_Serie;
            public static string Col_Marque;
            public static string Col_Hauteur;
            public static string Col_DistanceMur;
            public static string Col_Localisation;
            public static string Col_DateDebut;
            public static string Col_DateFin;
            public static string Col_Duree;
            public static string Col_Activite;
            public static string Col_Coefficient;
            public static string Col_Incertitude;
            public static string Col_NbInoccupation;
            public static string Col_photo;
            public static string Col_plan;
            /// <summary>
            /// Assigns each of the 25 fields declared above exactly once. A field added to the
            /// class needs a matching line here, or it stays null.
            /// </summary>
            static C_Rad97_Colonnes()
            {
                C_Rad97_Colonnes.Col_Batiment = "cr:emplacementbat";
                C_Rad97_Colonnes.Col_Zone = "cr:zone";
                C_Rad97_Colonnes.Col_Nom_Piece = "ca:nom";
                C_Rad97_Colonnes.Col_Superficie = "cr:superf";
                C_Rad97_Colonnes.Col_Utilisation = "cr:utilisat";
                C_Rad97_Colonnes.Col_Niveau = "cr:etage";
                C_Rad97_Colonnes.Col_Composition = "cr:compvol";
                C_Rad97_Colonnes.Col_Aeration = "cr:aeration";
                C_Rad97_Colonnes.Col_EntreeSortie = "cr:voieeaupassage";
                C_Rad97_Colonnes.Col_Numero = "cr:id";
                C_Rad97_Colonnes.Col_Type = "cr:typevc";
                C_Rad97_Colonnes.Col_Serie = "cr:serievc";
                C_Rad97_Colonnes.Col_Marque = "cr:marquevc";
                C_Rad97_Colonnes.Col_Hauteur = "cr:hauteur";
                C_Rad97_Colonnes.Col_DistanceMur = "cr:recule";
                C_Rad97_Colonnes.Col_Localisation = "cr:nete";
                // The DateDebut, DateFin and Duree fields hold three separate key names. The class
                // stores only names, not dates or durations, so no parsing or conversion happens
                // here.
                C_Rad97_Colonnes.Col_DateDebut = "cr:dui";
                C_Rad97_Colonnes.Col_DateFin = "cr:duf";
                C_Rad97_Colonnes.Col_Duree = "cr:dte";
                C_Rad97_Colonnes.Col_Activite = "cb:typeactivite";
                C_Rad97_Colonnes.Col_Coefficient = "cr:kte";
                C_Rad97_Colonnes.Col_Incertitude = "cr:ikte";
                C_Rad97_Colonnes.Col_NbInoccupation = "cr:nb_inoccupation";
                // Callers must use the lower-case field names Col_photo and Col_plan. Col_plan
                // maps to "cr:planrep", not to the "PLAN" label used by the other two classes.
                C_Rad97_Colonnes.Col_photo = "cr:photo";
                C_Rad97_Colonnes.Col_plan = "cr:planrep";
            }

            public C_Rad97_Colonnes()
            {
            }
        }
    }
}
