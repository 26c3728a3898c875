/*
 * Carries one contact record as a set of string properties, with no validation, formatting or
 * conversion: each getter returns exactly what was last set, and every property starts null. The
 * properties cover the contact's own details (name, address, phones, email), a second address and
 * email block marked with the _ste suffix, and billing and reference fields. The static
 * List_columns builds a table that pairs a name on the left with the matching property name of
 * this class on the right, in the order the properties are declared, so each left-hand name can be
 * matched to a property by its string.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

using System.Data.OleDb;
using System.Windows.Forms;

using System.Net.Mail;

namespace Torlavo.Fonction_Communes
{
  /// <summary>
  /// Every field is a string, so values that look numeric, such as postal codes, phone numbers or
  /// identifiers, keep any leading zeros, spaces and punctuation exactly as given.
  /// </summary>
  public class C_Contact
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_Contact()
    {
    }

    /// <summary>
    /// Held as a string rather than a number, so nothing is parsed or checked when it is assigned.
    /// </summary>
    string _id_contact;
    public string id_contact
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._id_contact; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._id_contact = value; }
    }

    string _type_societe;
    public string type_societe
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._type_societe; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._type_societe = value; }
    }

    string _nom_societe;
    public string nom_societe
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._nom_societe; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._nom_societe = value; }
    }

    string _prenom_contact;
    public string prenom_contact
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._prenom_contact; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._prenom_contact = value; }
    }

    string _adresse_client;
    public string adresse_client
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._adresse_client; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._adresse_client = value; }
    }

    /// <summary>
    /// Kept as text, so a postal code such as '01000' keeps its leading zero.
    /// </summary>
    string _cp_client;
    public string cp_client
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._cp_client; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._cp_client = value; }
    }

    string _ville_client;
    public string ville_client
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._ville_client; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._ville_client = value; }
    }

    string _telephone;
    public string telephone
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._telephone; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._telephone = value; }
    }

    string _tel_port;
    public string tel_port
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._tel_port; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._tel_port = value; }
    }

    string _email_client;
    public string email_client
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._email_client; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._email_client = value; }
    }

    string _entete_client;
    public string entete_client
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._entete_client; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._entete_client = value; }
    }

    /// <summary>
    /// The _ste properties form an address and email block separate from the _client ones; nothing
    /// here copies one block into the other.
    /// </summary>
    string _adresse_ste;
    public string adresse_ste
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._adresse_ste; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._adresse_ste = value; }
    }

    string _cp_ste;
    public string cp_ste
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._cp_ste; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._cp_ste = value; }
    }

    string _ville_ste;
    public string ville_ste
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._ville_ste; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._ville_ste = value; }
    }

    string _fax_client;
    public string fax_client
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._fax_client; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._fax_client = value; }
    }

    string _email_ste;
    public string email_ste
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._email_ste; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._email_ste = value; }
    }

    /// <summary>
    /// Billing account reference stored as free text, with no link checked against any other
    /// property.
    /// </summary>
    string _compte_client_facturation;
    public string compte_client_facturation
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._compte_client_facturation; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._compte_client_facturation = value; }
    }

    string _Conditions_paiement;
    public string Conditions_paiement
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Conditions_paiement; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Conditions_paiement = value; }
    }

    string _id_rensanor;
    public string id_rensanor
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._id_rensanor; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._id_rensanor = value; }
    }

    string _ref_externe;
    public string ref_externe
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._ref_externe; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._ref_externe = value; }
    }

    string _responsableBackoffice;
    public string responsableBackoffice
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._responsableBackoffice; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._responsableBackoffice = value; }
    }

    /// <summary>
    /// Builds a new list on each call, so a caller can add or remove entries without affecting
    /// later calls. It holds 21 pairs, one for each property above, in declaration order.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static  List<C_Columns_Traduction> List_columns()
    {
      List<C_Columns_Traduction> t = new List<C_Columns_Traduction>();

      // In some pairs the first string differs from the property name, for example 'IDCONTACT' for
      // id_contact, 'nom_client' for nom_societe and 'code_postal' for cp_client. The telephone
      // pair and the last five pairs use the same string on both sides.
      t.Add(new C_Columns_Traduction("IDCONTACT", "id_contact")); 
      t.Add(new C_Columns_Traduction("type", "type_societe"));  
      t.Add(new C_Columns_Traduction("nom_client", "nom_societe"));  
      t.Add(new C_Columns_Traduction("prenom", "prenom_contact")); 
      t.Add(new C_Columns_Traduction("adresse", "adresse_client"));  
      t.Add(new C_Columns_Traduction("code_postal", "cp_client"));  
      t.Add(new C_Columns_Traduction("ville", "ville_client")); 
      t.Add(new C_Columns_Traduction("telephone", "telephone"));  
      t.Add(new C_Columns_Traduction("telport", "tel_port"));  
      // 'mail' maps to email_client and 'mails' maps to email_ste. The two names differ by one
      // letter, so a slip here would swap the two addresses.
      t.Add(new C_Columns_Traduction("mail", "email_client")); 
      t.Add(new C_Columns_Traduction("entete", "entete_client"));  
      t.Add(new C_Columns_Traduction("adrstes", "adresse_ste"));  
      t.Add(new C_Columns_Traduction("cpstes", "cp_ste")); 
      t.Add(new C_Columns_Traduction("villstes", "ville_ste"));
      t.Add(new C_Columns_Traduction("fax", "fax_client"));
      t.Add(new C_Columns_Traduction("mails", "email_ste"));
      // The second string must stay spelled exactly like the property it names, because the
      // pairing is by string alone; if a property is renamed, its entry here must be renamed to
      // match.
      t.Add(new C_Columns_Traduction("compte_client_facturation", "compte_client_facturation"));
      t.Add(new C_Columns_Traduction("Conditions_paiement", "Conditions_paiement"));
      t.Add(new C_Columns_Traduction("id_rensanor", "id_rensanor"));
      t.Add(new C_Columns_Traduction("ref_externe", "ref_externe"));
      t.Add(new C_Columns_Traduction("responsableBackoffice", "responsableBackoffice"));
      return t;
    }


  }

}
