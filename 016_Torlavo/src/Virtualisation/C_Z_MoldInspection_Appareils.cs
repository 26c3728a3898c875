/*
 * Describes one measuring device entry as eight string values: key, name, measurement type, make,
 * model, photo, comments and utilise. The properties read and write their fields directly with no
 * checks. The copy constructor duplicates another instance value by value, and every value stays
 * null until set.
 */
using RalsaLin.DAO;
using Torlavo.Virtualisation;
using System.Xml.XPath;
using Torlavo.Virtualisation.Configuration;
using System.Security.Cryptography;
using System.Windows.Forms;
using System.Data.SQLite;
using RalsaLinExcel;
using Torlavo.Controles;
using Torlavo.Controles.Objects;
using System.Security.Principal;
using System.Management;
using System.Data.Common;
using Torlavo.Virtualisation.Exports;
using Torlavo.Virtualisation.Objects;
using Torlavo.Objets.Gestion_Zones_Cartographiques;
using Microsoft.VisualBasic.ApplicationServices;
using System.IO.Compression;
using Torlavo.Compression;

namespace Torlavo.Virtualisation
{
public class C_Z_MoldInspection_Appareils
{
    // ClefComposant
    private string  _ClefComposant;
    // Name
    private string  _Name;
    // Type_Mesure
    private string  _Type_Mesure;
    // Marque
    private string  _Marque;
    // Modele
    private string  _Modele;
    // Photo
    private string  _Photo;
    // Commentaires
    private string  _Commentaires;
    /// <summary>
    /// It is a string rather than a bool, so any yes/no meaning depends on what callers write. It
    /// is the only field without a label comment, yet the copy constructor still copies it.
    /// </summary>
    private string  _utilise;



    #region Constructeur par défaut

    public C_Z_MoldInspection_Appareils()
    {
    }

    #endregion

    #region Constructeur avec lecture d'une classe Clé dossier patrimonial

    public C_Z_MoldInspection_Appareils(C_Mold_Inspection_Materiel _composant)
    {
    }

    #endregion

    #region Constructeur avec le composant

    /// <summary>
    /// Copies all eight properties from _composant. Because strings are immutable, the new object
    /// shares no changeable state with the source. A null argument throws NullReferenceException on
    /// the first read. Any field added later must be copied here too, or the duplicate will hold
    /// null for it.
    /// </summary>
    public C_Z_MoldInspection_Appareils(C_Z_MoldInspection_Appareils _composant)
    {
        ClefComposant = _composant.ClefComposant;
        Name = _composant.Name;
        Type_Mesure = _composant.Type_Mesure;
        Marque = _composant.Marque;
        Modele = _composant.Modele;
        Photo = _composant.Photo;
        Commentaires = _composant.Commentaires;
        utilise = _composant.utilise;
    }
     #endregion

     #region ClefComposant

    public string ClefComposant
    {
        get { return _ClefComposant; }
        set { _ClefComposant = value; }
    }
    #endregion

    #region Name

    public string Name
    {
        get { return _Name; }
        set { _Name = value; }
    }
    #endregion

    #region Type_Mesure

    public string Type_Mesure
    {
        get { return _Type_Mesure; }
        set { _Type_Mesure = value; }
    }
    #endregion

    #region Marque

    public string Marque
    {
        get { return _Marque; }
        set { _Marque = value; }
    }
    #endregion

    #region Modele

    public string Modele
    {
        get { return _Modele; }
        set { _Modele = value; }
    }
    #endregion

    #region Photo

    public string Photo
    {
        get { return _Photo; }
        set { _Photo = value; }
    }
    #endregion

    #region Commentaires

    public string Commentaires
    {
        get { return _Commentaires; }
        set { _Commentaires = value; }
    }

    #endregion

    #region utilise

    public string utilise
    {
        get { return _utilise; }
        set { _utilise = value; }
    }

    #endregion
}
}
