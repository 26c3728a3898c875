/*
 * Plain data holder pairing an integer local id with three text values: a dossier number, a local
 * state and a pre-upload modification date that is kept as a string and never parsed. Every
 * property reads or writes its backing field directly, with no checks.
 */
using Torlavo.Virtualisation.My;
using System.Data.Odbc;
using System.Windows.Forms;
using System.Drawing.Imaging;
using Microsoft.VisualBasic;
using Newtonsoft.Json;
using System.Net.Http;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
/// <summary>
/// Contient l'idLocal, NumDossier, dossierEtatLocal et la dateModificationPreUpload d'un dossier.
/// </summary>
public class C_Dossier_recalage_etat
{
    /// <summary>
    /// The defaults are 0 and empty strings, so a new instance returns no null until a caller
    /// assigns one.
    /// </summary>
    private int _idLocal = 0;
    private string _numDossier = "";
    private string _dossierEtatLocal = "";
    private string _dateModificationPreUpload = "";


    public int IdLocal
    {
        get
        {
            return _idLocal;
        }

        set
        {
            _idLocal = value;
        }
    }

    public string NumDossier
    {
        get
        {
            return _numDossier;
        }

        set
        {
            _numDossier = value;
        }
    }

    public string DossierEtatLocal
    {
        get
        {
            return _dossierEtatLocal;
        }

        set
        {
            _dossierEtatLocal = value;
        }
    }

    public string DateModificationPreUpload
    {
        get
        {
            return _dateModificationPreUpload;
        }

        set
        {
            _dateModificationPreUpload = value;
        }
    }
}
}
