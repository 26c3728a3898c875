/*
 * Holds the readings for one location as five strings: place, temperature, humidity, dew point and
 * comments, each behind a plain read/write property.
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
/// <summary>
/// The class has no constructor, so every value is null until assigned.
/// </summary>
public class C_Z_MoldInspection_DetailZone
{
    // Location
    private string _Localisation;

    // Temperature
    private string _Temperature;

    // Humidite
    private string _Humidite;

    // PtRose
    private string _PtRose;


    // Commentaires
    private string _Commentaires;


    #region Localisation

    public string Localisation
    {
        get { return _Localisation; }
        set { _Localisation = value; }
    }
    #endregion

    #region Temperature

    /// <summary>
    /// Temperature, Humidite and PtRose are kept as text, not numbers. This class neither parses
    /// nor validates them and never derives PtRose from the other two, so units and decimal format
    /// are whatever the caller stored.
    /// </summary>
    public string Temperature
    {
        get { return _Temperature; }
        set { _Temperature = value; }
    }
    #endregion

    #region Humidite

    public string Humidite
    {
        get { return _Humidite; }
        set { _Humidite = value; }
    }
    #endregion

    #region PtRose

    public string PtRose
    {
        get { return _PtRose; }
        set { _PtRose = value; }
    }
    #endregion

    #region Commentaires

    public string Commentaires
    {
        get { return _Commentaires; }
        set { _Commentaires = value; }
    }
    #endregion
}
}
