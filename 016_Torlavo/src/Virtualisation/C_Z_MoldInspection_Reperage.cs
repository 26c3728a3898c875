/*
 * Holds one located observation of an inspection as strings: location, component, comments, photo,
 * sample and lab data, floor plan and a comment to print. Trier_Localisation sorts lists of these
 * entries by location. It first sorts the location strings with C_Tri_Str_String. It then rebuilds
 * the list by taking, for each sorted location, the first not-yet-used entry with exactly that
 * location, and returns the new list through the ref parameter. The copy constructor duplicates an
 * entry value by value.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using RalsaLin.DAO;
using Torlavo.Virtualisation;
using System.Xml.Linq;
using System.Xml.XPath;
using Torlavo.Virtualisation.Configuration;
using System.Collections;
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
public class C_Z_MoldInspection_Reperage
{
    // ClefComposant
    private string _ClefComposant;

    // Localisation
    private string _Localisation;

    // Composant
    private string _Composant;

    // Commentaires
    private string _Commentaires;

    // Photo
    private string _Photo;

    // NC
    private string _NC;

    // RR
    private string _RR;

    // MS
    private string _MS;

    // VC
    private string _VC;

    // Sondages
    private string _Sondages;

    // Appareils
    private string _Appareils;

    // Num_Prelevement
    private string _Num_Prelevement;

    // Commentaires_Prelevement
    private string _Commentaires_Prelevement;

    // Id_Labo
    private string _Id_Labo;

    // Commentaires_Labo
    private string _Commentaires_Labo;

    // Date_Prelevement
    private string _Date_Prelevement;

    // floorPlan
    private string _floorPlan;
    /// <summary>
    /// This is a public field rather than a property, yet the copy constructor still copies it.
    /// Like the rest, it defaults to null.
    /// </summary>
    public string Commentaire_a_imprimer;

    #region Constructeur par défaut

    public C_Z_MoldInspection_Reperage()
    {
    }

    #endregion

    #region Constructeur avec le composant

    /// <summary>
    /// Copies all seventeen properties and the Commentaire_a_imprimer field; a null argument throws
    /// NullReferenceException. A value added to the class must also be added here, or copies will
    /// lose it.
    /// </summary>
    public C_Z_MoldInspection_Reperage(C_Z_MoldInspection_Reperage __composant)
    {
        ClefComposant = __composant.ClefComposant;
        Localisation = __composant.Localisation;
        Composant = __composant.Composant;
        Commentaires = __composant.Commentaires;
        Photo = __composant.Photo;
        NC = __composant.NC;
        RR = __composant.RR;
        MS = __composant.MS;
        VC = __composant.VC;
        Sondages = __composant.Sondages;
        Appareils = __composant.Appareils;
        Num_Prelevement = __composant.Num_Prelevement;
        Commentaires_Prelevement = __composant.Commentaires_Prelevement;
        Id_Labo = __composant.Id_Labo;
        Commentaires_Labo = __composant.Commentaires_Labo;
        Date_Prelevement = __composant.Date_Prelevement;
        floorPlan = __composant.floorPlan;
        Commentaire_a_imprimer = __composant.Commentaire_a_imprimer;
    }

    #endregion

    #region ClefComposant

    public string ClefComposant
    {
        get { return _ClefComposant; }
        set { _ClefComposant = value; }
    }
    #endregion

    #region Localisation

    public string Localisation
    {
        get { return _Localisation; }
        set { _Localisation = value; }
    }
    #endregion

    #region Composant

    public string Composant
    {
        get { return _Composant; }
        set { _Composant = value; }
    }
    #endregion

    #region Commentaires

    public string Commentaires
    {
        get { return _Commentaires; }
        set { _Commentaires = value; }
    }
    #endregion

    #region Photo

    public string Photo
    {
        get { return _Photo; }
        set { _Photo = value; }
    }
    #endregion

    #region NC

    public string NC
    {
        get { return _NC; }
        set { _NC = value; }
    }
    #endregion

    #region RR

    public string RR
    {
        get { return _RR; }
        set { _RR = value; }
    }
    #endregion

    #region MS

    public string MS
    {
        get { return _MS; }
        set { _MS = value; }
    }
    #endregion

    #region VC

    public string VC
    {
        get { return _VC; }
        set { _VC = value; }
    }
    #endregion

    #region Sondages

    public string Sondages
    {
        get { return _Sondages; }
        set { _Sondages = value; }
    }
    #endregion

    #region Appareils

    public string Appareils
    {
        get { return _Appareils; }
        set { _Appareils = value; }
    }
    #endregion

    #region Num_Prelevement

    public string Num_Prelevement
    {
        get { return _Num_Prelevement; }
        set { _Num_Prelevement = value; }
    }
    #endregion

    #region Commentaires_Prelevement

    public string Commentaires_Prelevement
    {
        get { return _Commentaires_Prelevement; }
        set { _Commentaires_Prelevement = value; }
    }
    #endregion

    #region Id_Labo

    public string Id_Labo
    {
        get { return _Id_Labo; }
        set { _Id_Labo = value; }
    }
    #endregion

    #region Commentaires_Labo

    public string Commentaires_Labo
    {
        get { return _Commentaires_Labo; }
        set { _Commentaires_Labo = value; }
    }
    #endregion

    #region Date_Prelevement

    public string Date_Prelevement
    {
        get { return _Date_Prelevement; }
        set { _Date_Prelevement = value; }
    }
    #endregion

    #region floorPlan

    public string floorPlan
    {
        get { return _floorPlan; }
        set { _floorPlan = value; }
    }
    #endregion

    /// <summary>
    /// Replaces the caller's variable with a new, reordered list and leaves the list object passed
    /// in unmodified, so other references to it keep the old order. A null list throws from Select
    /// before the try block is reached.
    /// </summary>
    public  static void Trier_Localisation(ref List<C_Z_MoldInspection_Reperage> _liste)
    {
        // Tri de la liste des localisation par ordre croissant
        List<string> _tri = _liste.Select(a => a.Localisation).ToList();
        // The comparer is used through the non-generic IComparer, so each pair of strings is
        // compared as objects. Any exception it throws while sorting is raised here, outside the
        // try.
        IComparer _comparer = new C_Tri_Str_String();
        _tri.Sort((x, y) => _comparer.Compare(x, y));

        // mise e jour de la liste dans le bon ordre
        try
        {
            List<C_Z_MoldInspection_Reperage> _reste = new List<C_Z_MoldInspection_Reperage>(_liste);
            List<C_Z_MoldInspection_Reperage> _resultat = new List<C_Z_MoldInspection_Reperage>();
            // Worked case: entries e1 "B", e2 "A" and e3 "B" give _tri A, B, B if the comparer
            // puts A first. The loop then picks e2, then e1 (the first B left), then e3, so
            // entries with equal locations keep their original relative order.
            foreach(string _localisation in _tri)
            {
                foreach(C_Z_MoldInspection_Reperage _composant in _reste)
                {
                    // == compares string values exactly, so case and spaces matter, and two null
                    // locations match each other.
                    if(_composant.Localisation == _localisation)
                    {
                        _resultat.Add(_composant);
                        // Removing from _reste inside its own foreach works only because break
                        // follows at once. Continuing the loop after Remove would throw
                        // InvalidOperationException.
                        _reste.Remove(_composant);
                        break;
                    }
                }
            }
            // Appends any entry that no sorted location claimed, so none is lost. Because the
            // inner search is linear, the whole rebuild takes time quadratic in the list size.
            _resultat.AddRange(_reste);
            // Assigned last, so any exception caught below leaves the caller's list exactly as it
            // was.
            _liste = _resultat;
        }
        catch
        {
        }
    }
}
}
