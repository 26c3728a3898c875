/*
 * Gives the same six period labels as M_DPE_Autres_Type_transaction, but for
 * C_DPE_Habitation_Valeur. Any other value returns null, so callers building text must handle a
 * missing label.
 */
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation;

[StandardModule]
public sealed class M_DPE_Habitation
{
	public static string C_DPE_Habitation_Valeur_to_txt(C_DPE_Habitation_Valeur _valeur)
	{
		string text = null;
		switch (_valeur)
		{
			case C_DPE_Habitation_Valeur.Avant_1948:
				return "avant 1948";
			case C_DPE_Habitation_Valeur.De_1949_a_1974:
				return "de 1949 à 1974";
			case C_DPE_Habitation_Valeur.De_1975_A_1977:
				return "de 1975 à 1977";
			case C_DPE_Habitation_Valeur.De_1978_A_2000:
				return "de 1978 à 2000";
			case C_DPE_Habitation_Valeur._2001_a_2011:
				return "de 2001 à 2011";
			case C_DPE_Habitation_Valeur._2012_a_nos_jours:
				return "de 2012 à nos jours";
		}
		return text;
	}
}
