/*
 * Holds one record made of an integer key and five name/code string pairs, numbered 1 to 5. The
 * properties read and write their fields directly, and the class has no behaviour of its own.
 * Nothing links a NomModuleN to its CodeModuleN except the shared number, so callers must set and
 * read each pair together. The class has no constructor, so a new instance has ClefComposant 0 and
 * every name and code null until assigned.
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
/// Fields are reached only through the properties below. No getter or setter checks or converts a
/// value, so null, empty or duplicate names and codes are stored as given.
/// </summary>
public class C_Z_DevInterneClient_General
{
    // ClefComposant
    private int _ClefComposant;

    // NomModule1
    private string _NomModule1;

    // NomModule2
    private string _NomModule2;

    // NomModule3
    private string _NomModule3;

    // NomModule4
    private string _NomModule4;

    // NomModule5
    private string _NomModule5;

    // CodeModule1
    private string _CodeModule1;

    // CodeModule2
    private string _CodeModule2;

    // CodeModule3
    private string _CodeModule3;

    // CodeModule4
    private string _CodeModule4;

    // CodeModule5
    private string _CodeModule5;

    #region ClefComposant

    /// <summary>
    /// This is the only numeric member. It is an int, unlike the string keys of the inspection
    /// classes, so it defaults to 0 rather than null.
    /// </summary>
    public int ClefComposant
    {
        get { return _ClefComposant; }
        set { _ClefComposant = value; }
    }
    #endregion

    #region NomModule1

    public string NomModule1
    {
        get { return _NomModule1; }
        set { _NomModule1 = value; }
    }
    #endregion

    #region NomModule2

    public string NomModule2
    {
        get { return _NomModule2; }
        set { _NomModule2 = value; }
    }
    #endregion

    #region NomModule3

    public string NomModule3
    {
        get { return _NomModule3; }
        set { _NomModule3 = value; }
    }
    #endregion

    #region NomModule4

    public string NomModule4
    {
        get { return _NomModule4; }
        set { _NomModule4 = value; }
    }
    #endregion

    #region NomModule5

    public string NomModule5
    {
        get { return _NomModule5; }
        set { _NomModule5 = value; }
    }
    #endregion

    #region CodeModule1

    /// <summary>
    /// Pairs with NomModule1 by number only; setting one never updates the other.
    /// </summary>
    public string CodeModule1
    {
        get { return _CodeModule1; }
        set { _CodeModule1 = value; }
    }
    #endregion

    #region CodeModule2

    public string CodeModule2
    {
        get { return _CodeModule2; }
        set { _CodeModule2 = value; }
    }
    #endregion

    #region CodeModule3

    public string CodeModule3
    {
        get { return _CodeModule3; }
        set { _CodeModule3 = value; }
    }
    #endregion

    #region CodeModule4

    public string CodeModule4
    {
        get { return _CodeModule4; }
        set { _CodeModule4 = value; }
    }
    #endregion

    #region CodeModule5

    public string CodeModule5
    {
        get { return _CodeModule5; }
        set { _CodeModule5 = value; }
    }
    #endregion

}
}
