/*
 * Keeps one static list of C_DPE_Habitation for the whole process. DPE_Habitation and
 * DPE_Habitation_SansCreation share the same field, so a set through either is seen by both.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation;

public class Liste_DPE_Habitation
{
	private static List<C_DPE_Habitation> _DPE_Habitation;

	public static void Creer_Liste_DPE_Habitation()
	{
	}

	public static List<C_DPE_Habitation> DPE_Habitation
	{
		get
		{
			return _DPE_Habitation;
		}
		set
		{
			_DPE_Habitation = value;
		}
	}

	public static List<C_DPE_Habitation> DPE_Habitation_SansCreation
	{
		get
		{
			return _DPE_Habitation;
		}
		set
		{
			_DPE_Habitation = value;
		}
	}
}
