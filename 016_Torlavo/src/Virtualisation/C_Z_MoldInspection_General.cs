/*
 * Gathers the general text of one inspection report in fourteen string properties: introduction,
 * scope, weather, temperature, humidity, dew point, construction year, rain over three days,
 * average price, surface, total cost, conclusion, recommendation and Chk_positive_instection. Each
 * property reads and writes its field directly, with no checks and no constructor, so every value
 * starts as null. The properties appear in a different order from the fields, and nothing in the
 * class depends on either order.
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
/// Every value is a string, including ones that read as numbers or yes/no choices. Conversion is
/// left to whoever reads it, so the format written must match the format expected on reading.
/// </summary>
public class C_Z_MoldInspection_General
{
    //Txt_Introduction
    private string _Txt_Introduction;
    //Txt_Perimetre_reperage
    private string _Txt_Perimetre_reperage;

    //Cmb_Meteo
    private string _Cmb_Meteo;
    //Cmb_Temperature
    private string _Cmb_Temperature;

    //Cmb_Humidite
    private string _Cmb_Humidite;
    //Lbl_point_rose
    private string _Lbl_point_rose;

    //Cmb_Anne_contruction
    private string _Cmb_Anne_contruction;
    //Chk_Pluie_3_jours
    private string _Chk_Pluie_3_jours;

    //Txt_Prix_Moyen
    private string _Txt_Prix_Moyen;
    //Txt_Surface
    private string _Txt_Surface;

    //Txt_cout_Total
    private string _Txt_cout_Total;

    //Txt_Conclusion
    private string _Txt_Conclusion;

    //Txt_Recommandation
    private string _Txt_Recommandation;

    //Chk_positive_instection
    private string _Chk_positive_instection;

    #region Txt_Introduction

    public string Txt_Introduction
    {
        get { return _Txt_Introduction; }
        set { _Txt_Introduction = value; }
    }
    #endregion

    #region Txt_Perimetre_reperage

    public string Txt_Perimetre_reperage
    {
        get { return _Txt_Perimetre_reperage; }
        set { _Txt_Perimetre_reperage = value; }
    }
    #endregion

    #region Cmb_Meteo

    public string Cmb_Meteo
    {
        get { return _Cmb_Meteo; }
        set { _Cmb_Meteo = value; }
    }
    #endregion

    #region Cmb_Temperature

    public string Cmb_Temperature
    {
        get { return _Cmb_Temperature; }
        set { _Cmb_Temperature = value; }
    }
    #endregion

    #region Cmb_Humidite

    public string Cmb_Humidite
    {
        get { return _Cmb_Humidite; }
        set { _Cmb_Humidite = value; }
    }
    #endregion

    #region Lbl_point_rose

    /// <summary>
    /// Stored independently of Cmb_Temperature and Cmb_Humidite. The class does not recompute it
    /// when either changes, so the caller must keep the three consistent.
    /// </summary>
    public string Lbl_point_rose
    {
        get { return _Lbl_point_rose; }
        set { _Lbl_point_rose = value; }
    }
    #endregion

    #region Cmb_Anne_contruction

    public string Cmb_Anne_contruction
    {
        get { return _Cmb_Anne_contruction; }
        set { _Cmb_Anne_contruction = value; }
    }
    #endregion

    #region Chk_Pluie_3_jours

    /// <summary>
    /// Despite the Chk_ prefix this is a string, not a bool, so null, empty and any other text are
    /// all accepted.
    /// </summary>
    public string Chk_Pluie_3_jours
    {
        get { return _Chk_Pluie_3_jours; }
        set { _Chk_Pluie_3_jours = value; }
    }
    #endregion

    #region Txt_Prix_Moyen

    public string Txt_Prix_Moyen
    {
        get { return _Txt_Prix_Moyen; }
        set { _Txt_Prix_Moyen = value; }
    }
    #endregion

    #region Chk_positive_instection

    public string Chk_positive_instection
    {
        get { return _Chk_positive_instection; }
        set { _Chk_positive_instection = value; }
    }

    #endregion


    #region Txt_Surface

    public string Txt_Surface
    {
        get { return _Txt_Surface; }
        set { _Txt_Surface = value; }
    }
    #endregion

    #region Txt_cout_Total

    /// <summary>
    /// Not computed from Txt_Prix_Moyen and Txt_Surface, and setting either of those leaves this
    /// value unchanged. With price 30 and surface 100, a total of 3000 appears only if the caller
    /// writes it here.
    /// </summary>
    public string Txt_cout_Total
    {
        get { return _Txt_cout_Total; }
        set { _Txt_cout_Total = value; }
    }
    #endregion

    #region Txt_Conclusion

    public string Txt_Conclusion
    {
        get { return _Txt_Conclusion; }
        set { _Txt_Conclusion = value; }
    }
    #endregion

    #region Txt_Recommandation

    public string Txt_Recommandation
    {
        get { return _Txt_Recommandation; }
        set { _Txt_Recommandation = value; }
    }
    #endregion
}
}
