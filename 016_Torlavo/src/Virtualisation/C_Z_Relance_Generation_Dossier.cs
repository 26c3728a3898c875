/*
 * Carries one record of seven plain string properties: invoice number, date and amount, file
 * number, unpaid value, and the file and billing addresses. There is no constructor, so every
 * value starts as null.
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
/// The amounts and the date are strings, so no parsing, currency or date format is applied here.
/// Nothing ties Valeur_impaye to CA_Facture, so an unpaid value larger than the invoice amount is
/// stored as given.
/// </summary>
public class C_Z_Relance_Generation_Dossier
{
    // NumFacture
    private string _NumFacture;
    // DateFacture
    private string _DateFacture;
    // CA_Facture
    private string _CA_Facture;
    // NumDossier
    private string _NumDossier;
    // Valeur_impaye
    private string _Valeur_impaye;
    // AdresseDossier
    private string _AdresseDossier;
    // AdresseFacture
    private string _AdresseFacture;

    #region NumFacture

    public string NumFacture
    {
        get { return _NumFacture; }
        set { _NumFacture = value; }
    }
    #endregion

    #region DateFacture

    public string DateFacture
    {
        get { return _DateFacture; }
        set { _DateFacture = value; }
    }
    #endregion

    #region CA_Facture 

    public string CA_Facture
    {
        get { return _CA_Facture; }
        set { _CA_Facture = value; }
    }
    #endregion

    #region NumDossier 

    public string NumDossier
    {
        get { return _NumDossier; }
        set { _NumDossier = value; }
    }
    #endregion

    #region Valeur_impaye 

    public string Valeur_impaye
    {
        get { return _Valeur_impaye; }
        set { _Valeur_impaye = value; }
    }
    #endregion

    #region AdresseDossier 

    /// <summary>
    /// AdresseDossier and AdresseFacture are independent values, and the class never copies one
    /// into the other when either is empty.
    /// </summary>
    public string AdresseDossier
    {
        get { return _AdresseDossier; }
        set { _AdresseDossier = value; }
    }
    #endregion

    #region AdresseFacture 

    public string AdresseFacture
    {
        get { return _AdresseFacture; }
        set { _AdresseFacture = value; }
    }
    #endregion


}
}
