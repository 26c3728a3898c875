/*
 * Holds one row of controller check data as text properties, each a plain get and set over its own
 * private field, with no validation, conversion or default, so every value starts as null. A
 * static helper reorders a list of these rows by id_classement_champs, replacing the caller's list
 * instead of sorting it in place.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation;

public class C_Z_Control_Elec_Controleurs
{
  private string _id_classement_champs;
  public string id_classement_champs
  {
    get { return this._id_classement_champs; }
    set { this._id_classement_champs = value; }
  }
  /// <summary>
  /// Builds a new list ordered by id_classement_champs and assigns it back through ref, so the
  /// caller's variable points to the new list while any other reference to the old list keeps the
  /// old order. OrderBy is stable, so rows with equal keys keep their relative order, and null keys
  /// sort first. Keys compare as text, not numbers: "10", "2", "9" stay in that order because '1'
  /// sorts before '2'. A null list throws ArgumentNullException, and an empty one yields a new
  /// empty list.
  /// </summary>
  public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_Controleurs> _liste)
  {
    _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
  }
  /// <summary>
  /// Every field is a string, flag-like ones included, so whatever a caller sets is stored exactly
  /// as given.
  /// </summary>
  private string _ClefComposantZone;
  private string _ClefComposant;
  private string _Accessibilite;
  private string _Zone;
  private string _Designation;
  private string _CPI;
  private string _Code;
  private string _Fonctionnement_Satisfaisant;
  private string _Fonctionnement_NonSatisfaisant;
  private string _Fonctionnement_NIE;
  private string _Fonctionnement_NIC;
  private string _Fonctionnement_PresenceDefauts;
  private string _Report_Satisfaisant;
  private string _Report_NonSatisfaisant;
  private string _Report_NIE;
  private string _Report_NIC;
  private string _Photo;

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
  public string Designation
  {
    get { return this._Designation; }
    set { this._Designation = value; }
  }
  public string CPI
  {
    get { return this._CPI; }
    set { this._CPI = value; }
  }
  public string Code
  {
    get { return this._Code; }
    set { this._Code = value; }
  }
  public string Fonctionnement_Satisfaisant
  {
    get { return this._Fonctionnement_Satisfaisant; }
    set { this._Fonctionnement_Satisfaisant = value; }
  }
  public string Fonctionnement_NonSatisfaisant
  {
    get { return this._Fonctionnement_NonSatisfaisant; }
    set { this._Fonctionnement_NonSatisfaisant = value; }
  }
  public string Fonctionnement_NIE
  {
    get { return this._Fonctionnement_NIE; }
    set { this._Fonctionnement_NIE = value; }
  }
  public string Fonctionnement_NIC
  {
    get { return this._Fonctionnement_NIC; }
    set { this._Fonctionnement_NIC = value; }
  }
  public string Fonctionnement_PresenceDefauts
  {
    get { return this._Fonctionnement_PresenceDefauts; }
    set { this._Fonctionnement_PresenceDefauts = value; }
  }
  public string Report_Satisfaisant
  {
    get { return this._Report_Satisfaisant; }
    set { this._Report_Satisfaisant = value; }
  }
  public string Report_NonSatisfaisant
  {
    get { return this._Report_NonSatisfaisant; }
    set { this._Report_NonSatisfaisant = value; }
  }
  public string Report_NIE
  {
    get { return this._Report_NIE; }
    set { this._Report_NIE = value; }
  }
  public string Report_NIC
  {
    get { return this._Report_NIC; }
    set { this._Report_NIC = value; }
  }
  public string Photo
  {
    get { return this._Photo; }
    set { this._Photo = value; }
  }
}
