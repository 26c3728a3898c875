/*
 * Static helpers take surface values, a C_DPE_Zones_homogenes or a C_Calcul_DPE, and return either
 * a double or a C_Calculer_clefs_de_repartition_global. Each double-returning method gives 0
 * whatever its arguments, the global method gives null, and the two void methods return without
 * touching their inputs.
 */
using WW.Cad.Model.Entities;
using WW.Math;
using WW.Cad.Drawing.GDI;
using WW.Cad.Drawing;
using WW.Cad.Model;
using System.Windows.Forms.DataVisualization.Charting;
using Microsoft.VisualBasic;
using Torlavo.Virtualisation;
using UnitTest.dpe_neuf;
using GemBox.Pdf;

namespace Torlavo.mDPE
{
    internal static class Mdl_DPE_Calcul_NEUF
    {
        internal static double Clef_chauffage(double S_Fen_Nord, double S_Fen_EO, double S_Fen_Sud, double S_Plan, double S_Plaf, double S_Mur)
		{
			// Gives 0 for any six surface values, including negative or NaN ones, so no input
			// affects the result.
			return 0;
		}
		
		internal static double Clef_Besoin_en_ECS(double surface)
		{
			return 0;
		}
		
        internal static double Calculer_clefs_de_repartition(C_DPE_Zones_homogenes Zones_homogenes_concernee)
        {
			return 0;
		}
		
		internal static C_Calculer_clefs_de_repartition_global Calculer_clefs_de_repartition_global(ref C_Calcul_DPE Resultat_Calcul)
        {
			// Callers receive null here, so using the result without a null check throws
			// NullReferenceException.
			return null;
		}
		
		internal static void Calculer_Zones_homogenes_Ponderation(C_Calculer_clefs_de_repartition_global tableau_resultats)
        {
		}
		
		internal static void Calculer_Zones_homogenes_Resultats(ref C_Calcul_DPE _Calcul_Resultats)
        {
		}
    }
}
