/*
 * Loads photo observation rows from the virtualisation data source into a list of
 * C_DPE_Observations_Photo. The list is built the first time DPE_Photos is read and kept until
 * someone replaces it. The abstract base holds the list for each instance and a table name for
 * logging, and it runs the query returned by getSelectQuery. Liste_DPE_Pathologies_Photo and
 * Liste_DPE_Observations_Photo each keep one instance in their own static Instance property, which
 * a static constructor creates.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using Torlavo.BoiteOutils;
using static Torlavo.BoiteOutils.C_Logging;

namespace Torlavo.Virtualisation;

public abstract partial class Liste_DPE_Photo
{
    /// <summary>
    /// Label written into the log line after each load.
    /// </summary>
    private readonly string nomTable;
    private List<C_DPE_Observations_Photo> listeInterne;

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected Liste_DPE_Photo(string nomTable) {
        this.nomTable = nomTable;
    }
    [MethodImpl(MethodImplOptions.NoInlining)]
     private void CreerListeInterne() {
        DataTable recordset = C_Gestion_Virtualisations.Fn_Executer_Rs_ExecuteReader(
            Torlavo.BoiteOutils.Applicatif.C_Gestion_Virtualisations_Appli.M_UneVirtualisation,
            getSelectQuery()
        );
        // Cast<DataRow> is needed because DataRowCollection is non-generic. Rows keep their table
        // order. A DBNull in any of the five columns makes its string cast throw
        // InvalidCastException, which aborts the load and leaves listeInterne as it was.
        listeInterne = recordset.Rows.Cast<DataRow>().Select(dataRow => new C_DPE_Observations_Photo
        {
            @ref = (string)dataRow["ref"],
            ColoredButton = (string)dataRow["ColoredButton"],
            Titre = (string)dataRow["Titre"],
            Description = (string)dataRow["Description"],
            Conseil = (string)dataRow["Conseil"]
        }).ToList();
        // listeInterne is assigned before this line, so reading DPE_Photos here returns the new
        // list and does not start another load. An empty table logs a count of 0.
        Log($"Taille finale de la {nomTable} : {DPE_Photos.Count}");
    }

    public List<C_DPE_Observations_Photo> DPE_Photos {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // A null list triggers the query, and later reads reuse that same list. Setting the
            // property to null makes the next read query again.
            if (listeInterne == null) CreerListeInterne();

            return listeInterne;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            listeInterne = value;
        }
    }

    public List<C_DPE_Observations_Photo> DPE_Photos_SansCreation {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // Returns the current list without querying, so the result is null before the first
            // load.
            return listeInterne;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            listeInterne = value;
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool InsertNew(
        int index, 
        string description) {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void AddNew(
        string description
    ) {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Enregistrer_DPE_Photos() {
    }
    [MethodImpl(MethodImplOptions.NoInlining)]
    private C_DPE_Observations_Photo BuildPhoto(string description) {
        return null;
    }
}

public partial class Liste_DPE_Pathologies_Photo : Liste_DPE_Photo
{
    private static Liste_DPE_Photo _Instance;

    /// <summary>
    /// The static constructor runs once, before the type's statics are first used, so Instance is
    /// already set on first access. Each subclass keeps its own _Instance, separate from the
    /// other's.
    /// </summary>
    static Liste_DPE_Pathologies_Photo() => Instance = new Liste_DPE_Pathologies_Photo();

    public static Liste_DPE_Photo Instance {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Instance;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Instance = value;
        }
    }
}

public partial class Liste_DPE_Observations_Photo : Liste_DPE_Photo
{
    private static Liste_DPE_Photo _Instance;

    static Liste_DPE_Observations_Photo() => Instance = new Liste_DPE_Observations_Photo();
    
    public static Liste_DPE_Photo Instance {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Instance;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Instance = value;
        }
    }
}
