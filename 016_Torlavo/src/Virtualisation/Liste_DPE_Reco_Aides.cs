/*
 * Loads every row of the DPE_Reco_Aides table into a static list of C_DPE_Reco_Aides that is
 * shared across the process, reading the table once on demand and logging the row count. The
 * DPE_Reco_Aides property calls Creer_Liste_DPE_Reco_Aides whenever it finds the list null.
 * DPE_Reco_Aides_SansCreation reads or replaces the same field without querying.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using Torlavo.BoiteOutils;
using Torlavo.BoiteOutils.Applicatif;
using static Torlavo.BoiteOutils.C_Logging;

namespace Torlavo.Virtualisation;

public class Liste_DPE_Reco_Aides
{
    private static List<C_DPE_Reco_Aides> _DPE_Reco_Aides;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_DPE_Reco_Aides()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Liste_DPE_Reco_Aides()
    {
        var dataTable = C_Gestion_Virtualisations.Fn_Executer_Rs_ExecuteReader(C_Gestion_Virtualisations_Appli.M_UneVirtualisation,
            "select * from DPE_Reco_Aides");
        // Only the ref, montant, Resume_BugVB and aidelocale columns are read. A column absent
        // from the result makes the DataRow indexer throw ArgumentException, and a DBNull value
        // makes the string cast throw InvalidCastException, so the field keeps its previous value.
        _DPE_Reco_Aides = (from DataRow dataRow in dataTable.Rows
            select new C_DPE_Reco_Aides
            {
                @ref = (string)dataRow["ref"],
                montant = (string)dataRow["montant"],
                Resume_BugVB = (string)dataRow["Resume_BugVB"],
                aidelocale = (string)dataRow["aidelocale"]
            }).ToList();
        Log("Taille finale de la Liste DPE Reco Aides : " + _DPE_Reco_Aides.Count);
    }

    public static List<C_DPE_Reco_Aides> DPE_Reco_Aides
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // Setting the property to null makes the next read reload from the table.
            if (_DPE_Reco_Aides == null)
                Creer_Liste_DPE_Reco_Aides();
            return _DPE_Reco_Aides;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _DPE_Reco_Aides = value;
        }
    }

    public static List<C_DPE_Reco_Aides> DPE_Reco_Aides_SansCreation
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _DPE_Reco_Aides;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _DPE_Reco_Aides = value;
        }
    }
}
