/*
 * Holds data-transfer classes that Newtonsoft.Json maps to and from JSON: a building record with
 * its type, address and agency nested as their own objects, and a news-item record. The
 * building-side classes pin each JSON key with a JsonProperty attribute, while CReponseActualite
 * relies on its property names matching the keys. Almost every member is a field-backed get and
 * set, so values pass through as they arrive. Nullable fields keep an absent key as null, and
 * object-typed fields accept whatever JSON shape is sent.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.Net.Http;
using System.Xml.Schema;
using System.Web;


namespace Torlavo.Fonction_Communes
{
  /// <summary>
  /// Nested TypeBatiment, Adresse and Agence are separate instances, each left null when its key is
  /// missing from the input.
  /// </summary>
  public class Batiment
  {
    /// <summary>
    /// Non-nullable, so a JSON object without an id key leaves this at 0.
    /// </summary>
    private int _Id;
    [JsonProperty(PropertyName = "id")]
    public int Id
    {
      get { return _Id; }
      set { _Id = value; }
    }

    private TypeBatiment _TypeBatiment;
    [JsonProperty(PropertyName = "typeBatiment")]
    public TypeBatiment TypeBatiment
    {
      get { return _TypeBatiment; }
      set { _TypeBatiment = value; }
    }

    private string _Nom;
    [JsonProperty(PropertyName = "nom")]
    public string Nom
    {
      get { return _Nom; }
      set { _Nom = value; }
    }
    
    private Adresse _Adresse;
    [JsonProperty(PropertyName = "adresse")]
    public Adresse Adresse
    {
      get { return _Adresse; }
      set { _Adresse = value; }
    }
    
    /// <summary>
    /// decimal keeps the surface exact rather than binary-rounded, and the nullable form lets an
    /// absent value stay null instead of becoming 0.
    /// </summary>
    private decimal? _Surface;
    [JsonProperty(PropertyName = "surface")]
    public decimal? Surface
    {
      get { return _Surface; }
      set { _Surface = value; }
    }
    
    /// <summary>
    /// Like the other bool? members, this has three states: true, false, and null when the key is
    /// absent or null.
    /// </summary>
    private bool? _Copropriete;
    [JsonProperty(PropertyName = "copropriete")]
    public bool? Copropriete
    {
      get { return _Copropriete; }
      set { _Copropriete = value; }
    }
    
    private string _RefExterne;
    [JsonProperty(PropertyName = "refExterne")]
    public string RefExterne
    {
      get { return _RefExterne; }
      set { _RefExterne = value; }
    }
    
    private string _Commentaire;
    [JsonProperty(PropertyName = "commentaire")]
    public string Commentaire
    {
      get { return _Commentaire; }
      set { _Commentaire = value; }
    }
    
    private string _RefCadastrale;
    [JsonProperty(PropertyName = "refCadastrale")]
    public string RefCadastrale
    {
      get { return _RefCadastrale; }
      set { _RefCadastrale = value; }
    }

    private string _RefPersonnelle;
    [JsonProperty(PropertyName = "refPersonnelle")]
    public string RefPersonnelle
    {
      get { return _RefPersonnelle; }
      set { _RefPersonnelle = value; }
    }

    /// <summary>
    /// Presence and known risk are two separate tri-state flags; neither is derived from the other
    /// in this class.
    /// </summary>
    private bool? _PresenceAmiante;
    [JsonProperty(PropertyName = "presenceAmiante")]
    public bool? PresenceAmiante
    {
      get { return _PresenceAmiante; }
      set { _PresenceAmiante = value; }
    }
    
    private bool? _RisqueAmianteConnu;
    [JsonProperty(PropertyName = "risqueAmianteConnu")]
    public bool? RisqueAmianteConnu
    {
      get { return _RisqueAmianteConnu; }
      set { _RisqueAmianteConnu = value; }
    }
    
    /// <summary>
    /// A string rather than a bool like the neighbouring flags. Newtonsoft.Json converts any JSON
    /// value here to text, so a JSON true arrives as "True".
    /// </summary>
    private string _PresenceSignaletique;
    [JsonProperty(PropertyName = "presenceSignaletique")]
    public string PresenceSignaletique
    {
      get { return _PresenceSignaletique; }
      set { _PresenceSignaletique = value; }
    }
    
    /// <summary>
    /// Typed as object, so Newtonsoft.Json fills it with a JToken, for example a JObject for a JSON
    /// object. Code reading it must cast or query that token rather than expect a fixed class.
    /// </summary>
    private object _Extras;
    [JsonProperty(PropertyName = "extras")]
    public object Extras
    {
      get { return _Extras; }
      set { _Extras = value; }
    }
    
    private string _Statut;
    [JsonProperty(PropertyName = "statut")]
    public string Statut
    {
      get { return _Statut; }
      set { _Statut = value; }
    }
    
    /// <summary>
    /// Read with Newtonsoft.Json's default date handling; null when the key is absent.
    /// </summary>
    private DateTime? _DateConstruction;
    [JsonProperty(PropertyName = "dateConstruction")]
    public DateTime? DateConstruction
    {
      get { return _DateConstruction; }
      set { _DateConstruction = value; }
    }
    
    private Agence _Agence;
    [JsonProperty(PropertyName = "agence")]
    public Agence Agence
    {
      get { return _Agence; }
      set { _Agence = value; }
    }
    
    /// <summary>
    /// The elements are untyped, so each arrives as a JToken. The list itself is null when the key
    /// is absent, not an empty list.
    /// </summary>
    private List<object> _TypeListeMPCA;
    [JsonProperty(PropertyName = "typeListeMPCA")]
    public List<object> TypeListeMPCA
    {
      get { return _TypeListeMPCA; }
      set { _TypeListeMPCA = value; }
    }
  }

  /// <summary>
  /// A code and a display name pair, nested under the typeBatiment key of a building.
  /// </summary>
  public class TypeBatiment
  {
    private string _Code;
    [JsonProperty(PropertyName = "code")]
    public string Code
    {
      get { return _Code; }
      set { _Code = value; }
    }

    private string _Nom;
    [JsonProperty(PropertyName = "nom")]
    public string Nom
    {
      get { return _Nom; }
      set { _Nom = value; }
    }
  }

  /// <summary>
  /// The postal code is held as a string, so any leading zeros are kept.
  /// </summary>
  public class Adresse
  {
    private string _Rue;
    [JsonProperty(PropertyName = "rue")]
    public string Rue
    {
      get { return _Rue; }
      set { _Rue = value; }
    }

    private string _Complement;
    [JsonProperty(PropertyName = "complement")]
    public string Complement
    {
      get { return _Complement; }
      set { _Complement = value; }
    }

    private string _CodePostal;
    [JsonProperty(PropertyName = "codePostal")]
    public string CodePostal
    {
      get { return _CodePostal; }
      set { _CodePostal = value; }
    }

    private string _Commune;
    [JsonProperty(PropertyName = "commune")]
    public string Commune
    {
      get { return _Commune; }
      set { _Commune = value; }
    }

    public string AdresseComplete()
    {
      string adresseComplete = "";
      return adresseComplete;
    }
  }

  /// <summary>
  /// An agency reference carried inside a building, holding only an id and a name.
  /// </summary>
  public class Agence
  {
    private int _Id;
    [JsonProperty(PropertyName = "id")]
    public int Id
    {
      get { return _Id; }
      set { _Id = value; }
    }

    private string _Nom;
    [JsonProperty(PropertyName = "nom")]
    public string Nom
    {
      get { return _Nom; }
      set { _Nom = value; }
    }
  }

  /// <summary>
  /// A news item whose properties have no JsonProperty attributes, so Newtonsoft.Json uses the
  /// lower-case property names themselves as keys. When deserializing, it matches keys to those
  /// names ignoring case.
  /// </summary>
  public class CReponseActualite
  {
    /// <summary>
    /// Newtonsoft.Json prefers a public parameterless constructor. It builds the object through
    /// this one and then sets each property from its key.
    /// </summary>
    public CReponseActualite()
    {
    }
    public CReponseActualite(int id, string type, DateTime startDate, DateTime endDate, string title, string content, string contentPlainText, bool isUrgent, DateTime updatedAt, DateTime createdAt)
    {

    }

    private int _id;
    public int id
    {
      get { return _id; }
      set { _id = value; }
    }

    private string _type;
    public string type
    {
      get { return _type; }
      set { _type = value; }
    }

    /// <summary>
    /// Non-nullable DateTime, so a missing key leaves DateTime.MinValue. The same holds for
    /// endDate, updatedAt and createdAt.
    /// </summary>
    private DateTime _startDate;
    public DateTime startDate
    {
      get { return _startDate; }
      set { _startDate = value; }
    }

    private DateTime _endDate;
    public DateTime endDate
    {
      get { return _endDate; }
      set { _endDate = value; }
    }

    private DateTime _updatedAt;
    public DateTime updatedAt
    {
      get { return _updatedAt; }
      set { _updatedAt = value; }
    }

    private DateTime _createdAt;
    public DateTime createdAt
    {
      get { return _createdAt; }
      set { _createdAt = value; }
    }

    private string _title;
    public string title
    {
      get { return _title; }
      set { _title = value; }
    }

    /// <summary>
    /// Kept as a string separate from contentPlainText; neither value is derived from the other in
    /// this class.
    /// </summary>
    private string _contentHtml;
    public string contentHtml
    {
      get { return _contentHtml; }
      set { _contentHtml = value; }
    }

    private string _contentPlainText;
    public string contentPlainText
    {
      get { return _contentPlainText; }
      set { _contentPlainText = value; }
    }

    private bool _isUrgent;
    public bool isUrgent
    {
      get { return _isUrgent; }
      set { _isUrgent = value; }
    }

    /// <summary>
    /// Defaults to false when the key is absent, as do isUrgent, nouvelle and dev_refresh.
    /// </summary>
    private bool _isRead;
    public bool isRead
    {
      get { return _isRead; }
      set { _isRead = value; }
    }

    /// <summary>The channel of the news (Mdl_Actualite keeps LBC_ACTUALISE and ALL_TORLAVO), whether it
    /// was not in the news saved before, and whether it is a developer's refresh.</summary>
    public string application { get; set; }
    public bool nouvelle { get; set; }
    public bool dev_refresh { get; set; }
  }
}
