/*
 * Defines the data shapes for the label and chart code, including a warning-colour enum and the
 * SerieCamembert pie-chart series, and declares routines that map energy, component and
 * data-origin identifiers to icons, texts and titles. DPE_Repartition_deperdition takes the same
 * arguments as C_Etiquette_DPE.Repartition_deperdition but returns a SerieCamembert.
 */
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;
using System.Runtime.CompilerServices;

namespace Torlavo.mDPEImp
{
    [StandardModule]
    public sealed class Mdl_Structure
    {

        /// <summary>
        /// noir is 0, so default(C_DPE2020_Icone_Warning) and any uninitialised field of this type
        /// are noir.
        /// </summary>
        public enum C_DPE2020_Icone_Warning
        {
            noir = 0,
            orange = 1,
            rose = 2,
            blanc = 3
        }

        /// <summary>
        /// Every array field is a reference, so copying the struct copies the references, and
        /// changes to an element through one copy show in the others. In default(SerieCamembert)
        /// every array and string is null.
        /// </summary>
        public struct SerieCamembert
        {
            public string NomSerie;

            public string Titre;

            public string[] Intitules;

            public double[] Valeurs;

            // The names C_Chart_DPE fills: Labels are the Intitules, with each loss's surface and colour.
            public string[] Labels { get => Intitules; set => Intitules = value; }

            public double[] Surface;

            public Color[] Couleurs;
        }

        /// <summary>
        /// A default SerieCamembert would have all of its arrays null, so code reading the returned
        /// series must handle null arrays.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static SerieCamembert DPE_Repartition_deperdition(string _Nom, string _Titre, double menuiseries, double mur, double plafond, double sol, double PontTermiques, double ventilation, double menuiseries_Surface, double mur_Surface, double plafond_Surface, double sol_Surface)
        {
            return default(SerieCamembert);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image DPE2020_Icone_Energie(string _energie)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image DPE2020_Icone_Energie_short(string _energie)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string DPE2020_Texte_Energie(string _energie)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image DPE2020_Icone_RecoGestionComposant(string _composant_id)
        {
            return null;
        }

        /// <summary>
        /// Its parameter is the enum, so only the four defined colours or an integer cast to the
        /// enum can be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image DPE2020_Icone_Warning(C_DPE2020_Icone_Warning _couleur)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image DPE2020_Icone_RecoComposant(string _composant)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image DPE2020_Icone_Origine_Donnee(string enum_origine_donnee_id)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string DPE2020_Titre_Origine_Donnee(string enum_origine_donnee_id)
        {
            return null;
        }
    }
}
