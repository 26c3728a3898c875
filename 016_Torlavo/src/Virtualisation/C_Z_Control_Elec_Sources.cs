/*
 * Holds one row of electrical source data as text properties, each a plain get and set over its
 * own private field, with nothing checked, converted or defaulted, so unset values stay null. A
 * static helper reorders a list of these rows by id_classement_champs and hands the caller back a
 * new list through ref.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation;

public class C_Z_Control_Elec_Sources
{
  private string _id_classement_champs;
  public string id_classement_champs
  {
    get { return this._id_classement_champs; }
    set { this._id_classement_champs = value; }
  }
  /// <summary>
  /// Replaces the referenced list with a freshly ordered copy, leaving the original list object
  /// untouched, so code still holding the old reference sees no change. Ordering uses the default
  /// string comparer: nulls come first, equal keys keep their input order, and numeric-looking keys
  /// sort by character, so "3" lands after "12". Passing a null list throws ArgumentNullException,
  /// while an empty list simply becomes a new empty list.
  /// </summary>
  public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_Sources> _liste)
  {
    _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
  }
  private string _ClefComposantZone;
  private string _ClefComposant;
  private string _Accessibilite;
  private string _Zone;
  private string _Type;
  private string _Marque;
  private string _Numero;
  private string _Designation;
  private string _Pn;
  private string _Couplage;
  private string _Schema;
  /// <summary>
  /// Values such as Up, Us and Ucc are kept as raw text, so any caller that needs to calculate with
  /// them must parse them itself and handle null, empty or malformed input.
  /// </summary>
  private string _Up;
  private string _Us;
  private string _NatureCourant;
  private string _IsCourant;
  private string _Ucc;
  private string _Dielec;
  private string _RetentionType;
  private string _RetentionMesure;
  private string _NatureLiaison;
  private string _ProtectionSource;
  private string _TypeSource;
  private string _Photo;

  /// <summary>
  /// The key properties are ordinary strings with no uniqueness or format check, so duplicate or
  /// null keys are accepted here without complaint.
  /// </summary>
  public string ClefComposantZone
  {
    get { return this._ClefComposantZone; }
    set { this._ClefComposantZone = value; }
  }
  public string ClefComposant
  {
    get { return this._ClefComposant; }
    set { this._ClefComposant = value; }
  }
  public string Accessibilite
  {
    get { return this._Accessibilite; }
    set { this._Accessibilite = value; }
  }
  public string Type
  {
    get { return this._Type; }
    set { this._Type = value; }
  }
  public string Marque
  {
    get { return this._Marque; }
    set { this._Marque = value; }
  }
  public string Numero
  {
    get { return this._Numero; }
    set { this._Numero = value; }
  }
  public string Designation
  {
    get { return this._Designation; }
    set { this._Designation = value; }
  }
  public string Pn
  {
    get { return this._Pn; }
    set { this._Pn = value; }
  }
  public string Couplage
  {
    get { return this._Couplage; }
    set { this._Couplage = value; }
  }
  public string Schema
  {
    get { return this._Schema; }
    set { this._Schema = value; }
  }
  public string Up
  {
    get { return this._Up; }
    set { this._Up = value; }
  }
  public string Us
  {
    get { return this._Us; }
    set { this._Us = value; }
  }
  public string NatureCourant
  {
    get { return this._NatureCourant; }
    set { this._NatureCourant = value; }
  }
  public string IsCourant
  {
    get { return this._IsCourant; }
    set { this._IsCourant = value; }
  }
  public string Ucc
  {
    get { return this._Ucc; }
    set { this._Ucc = value; }
  }
  public string Dielec
  {
    get { return this._Dielec; }
    set { this._Dielec = value; }
  }
  public string RetentionType
  {
    get { return this._RetentionType; }
    set { this._RetentionType = value; }
  }
  public string RetentionMesure
  {
    get { return this._RetentionMesure; }
    set { this._RetentionMesure = value; }
  }
  public string NatureLiaison
  {
    get { return this._NatureLiaison; }
    set { this._NatureLiaison = value; }
  }
  public string ProtectionSource
  {
    get { return this._ProtectionSource; }
    set { this._ProtectionSource = value; }
  }
  public string TypeSource
  {
    get { return this._TypeSource; }
    set { this._TypeSource = value; }
  }
  /// <summary>
  /// Photo is stored as a plain string like the other properties; nothing in this class reads,
  /// loads or validates what it holds.
  /// </summary>
  public string Photo
  {
    get { return this._Photo; }
    set { this._Photo = value; }
  }
}
