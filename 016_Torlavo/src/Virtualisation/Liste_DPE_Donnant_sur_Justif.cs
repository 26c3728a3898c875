/*
 * Keeps one static list of C_DPE_Donnant_sur_Justif for the whole process, read or replaced
 * through its properties; it is null until something sets it.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation;

public class Liste_DPE_Donnant_sur_Justif
{
	private static List<C_DPE_Donnant_sur_Justif> _DPE_Donnant_sur_Justif;

    public static void Creer_Liste_DPE_Donnant_sur_Justif()
    {
    }

    public static List<C_DPE_Donnant_sur_Justif> DPE_Donnant_sur_Justif
    {
        get
        {
            return _DPE_Donnant_sur_Justif;
        }
        set
        {
            _DPE_Donnant_sur_Justif = value;
        }
    }

    /// <summary>
    /// Uses the same backing field as DPE_Donnant_sur_Justif, so both names always give the same
    /// list.
    /// </summary>
    public static List<C_DPE_Donnant_sur_Justif> DPE_Donnant_sur_Justif_SansCreation
    {
        get
        {
            return _DPE_Donnant_sur_Justif;
        }
        set
        {
            _DPE_Donnant_sur_Justif = value;
        }
    }
}
