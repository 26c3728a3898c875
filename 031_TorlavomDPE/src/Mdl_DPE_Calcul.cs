/*
 * Declares the DPE calculation steps as static methods, most of which take the shared C_Calcul_DPE
 * result by reference, so a step may replace the caller's variable as well as change the object.
 * No method here calls another, so callers decide the order of the numbered steps. As written,
 * every void step returns without touching its arguments, and
 * Realiser_Calcul_Donnees_intermediaires returns null. VB here aliases the Strings module, while
 * in Mdl_DPE_Fonctions VB names the whole Microsoft.VisualBasic namespace, so a VB.X call copied
 * between the two files may not resolve.
 */
using M = Microsoft.VisualBasic.Conversion;
using VB = Microsoft.VisualBasic.Strings;
using System.Runtime.CompilerServices;
namespace Torlavo.mDPE;
/// <summary>
/// A static class, so it has no instances and any state would have to be static.
/// </summary>
internal static class Mdl_DPE_Calcul
{
    /// <summary>
    /// NoInlining keeps each method as its own compiled call, so it shows as a separate frame in
    /// stack traces and profilers. The same attribute is on every method in both files.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Mettre_en_relief_boutons(C_DPE_Donnees_intermediaires _Donnees_intermediaires)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static C_DPE_Donnees_intermediaires Realiser_Calcul_Donnees_intermediaires(bool mode_conso_relle, bool mode_reco)
    {
        // Returns null for every combination of mode_conso_relle and mode_reco, so a caller must
        // test the result before reading any member.
        return null;
    }

    /// <summary>
    /// With a ref parameter the caller must pass an assignable variable or field, not a property or
    /// expression. The step could then replace that variable with another object.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_0_Surfaces(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_0_Surfaces_poderation_apres_calcul(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_1_Coeur_Enveloppe(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_1_Coeur_METEO(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_2_Coeur_Conso_Chauffage(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_2_Coeur_Conso_ECS(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_2_Coeur_Factures(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_2_Coeur_Conso_Clim(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_2_Coeur_Prodution_Energie(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_4_Calcul_ponderation_Calcul_ERE(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_4_Calcul_cout_Energie(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    /// <summary>
    /// Unlike the other stage-4 steps, this one also takes a C_DPE_Zones_homogenes by value next to
    /// the ref result. It leaves both unchanged.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_4_Calcul_ponderation(ref C_Calcul_DPE _Resultat_Calcul, C_DPE_Zones_homogenes Donnee_apparement)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_4_Calcul_ponderation_Energie(ref C_Calcul_DPE _Resultat_Calcul, C_DPE_Zones_homogenes Donnee_apparement)
    {
    }

    /// <summary>
    /// Returns without reading afficher_resultats or type_resultats, so nothing is shown whichever
    /// values are passed.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Realiser_Calcul_DPE_5_Resultats(ref C_Calcul_DPE _Resultat_Calcul, C_DPE_Zones_homogenes Donnee_apparement, bool afficher_resultats, string type_resultats)
    {
    }
}
