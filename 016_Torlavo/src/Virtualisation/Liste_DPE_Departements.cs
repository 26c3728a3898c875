/*
 * Keeps one static list of C_DPE_Departements, shared by the whole process and read or replaced
 * through DPE_Departements; it is null until something sets it.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation;

public class Liste_DPE_Departements
{
	private static List<C_DPE_Departements> _DPE_Departements;

	public static void Creer_Liste_DPE_Departements()
	{
	}

	public static List<C_DPE_Departements> DPE_Departements
	{
		get
		{
			return _DPE_Departements;
		}
		set
		{
			_DPE_Departements = value;
		}
	}
}
