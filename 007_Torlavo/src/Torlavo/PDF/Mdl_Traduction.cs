/*
 * Internal module exposing two static parameterless methods that return strings, each kept by
 * NoInlining as its own call rather than inlined into callers.
 */
using System.Runtime.CompilerServices;
using Ressources.Imp.IMPRESSION;

namespace Torlavo.PDF;

[Microsoft.VisualBasic.CompilerServices.StandardModule]
internal sealed class Mdl_Traduction
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal static string Traduction_Fichier_pas_au_format_PDF()
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	internal static string Traduction_Erreur_Licence_SubSystems()
	{
		return null;
	}
}
