/*
 * Maps an unqualified administratif XML element to and from objects through XmlSerializer. The
 * root class holds identifiers, dates, owner details, derogation codes and nested objects. Two
 * nested classes carry the consent-form details and the diagnostiqueur's identity and software
 * versions. Apart from one flag getter, each property only stores or returns its private field, so
 * the XML attributes on each property decide whether a value is written as a date only, as a nil
 * element when null, or left out. Nested objects stay null after reading unless their element is
 * present, because no field is initialized.
 */
namespace Torlavo.mDPE_2020_ADEME
{
	/// <summary>
	/// The root type: XmlRoot with an empty namespace and IsNullable=false makes the document
	/// element a plain administratif with no namespace prefix. AnonymousType keeps the type out of
	/// any schema as a named complex type.
	/// </summary>
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
	[System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	public class administratif
	{
		/// <summary>
		/// Every string field starts as null. Whether a null is dropped from the output or written
		/// as an xsi:nil element depends only on the IsNullable flag on its property.
		/// </summary>
		private string dpe_a_remplacerField;
		
		private string reference_interne_projetField;
		
		private string motif_remplacementField;
		
		private string dpe_immeuble_associeField;
		
		/// <summary>
		/// Value-type fields such as this enum, the ints and the DateTimes are always written, even
		/// when never set. An unset int appears as 0, and an unset enum appears as its zero-valued
		/// member.
		/// </summary>
		private administratifEnum_version_id enum_version_idField;
		
		/// <summary>
		/// An unset DateTime holds DateTime.MinValue and is serialized as 0001-01-01, so callers
		/// must assign each date they expect to be meaningful.
		/// </summary>
		private System.DateTime date_visite_diagnostiqueurField;
		
		private string nom_proprietaireField;
		
		private string siren_proprietaireField;
		
		private string nom_proprietaire_installation_communeField;
		
		private System.DateTime date_etablissement_dpeField;
		
		private int enum_modele_dpe_idField;
		
		private administratifDiagnostiqueur diagnostiqueurField;
		
		private administratifGeolocalisation geolocalisationField;

		private administratifAuditeur auditeurField;

		private System.DateTime date_visite_auditeurField;

		private System.DateTime date_etablissement_auditField;

		private System.DateTime date_expiration_auditField;

		private string numero_dpeField;

		private string audit_a_remplacerField;
		
		/// <summary>
		/// Nullable so that a missing version can be represented. Paired with the Specified flag
		/// below.
		/// </summary>
		private System.Nullable<administratifEnum_version_dpe_id> enum_version_dpe_idField;

		/// <summary>
		/// Backing store for the Specified flag that XmlSerializer consults, by naming convention,
		/// for enum_version_dpe_id.
		/// </summary>
		private bool enum_version_dpe_idFieldSpecified;
		
		private administratifEnum_version_audit_id enum_version_audit_idField;
		
		private int enum_modele_audit_idField;
		
		private int enum_derogation_technique_idField;
		
		private string derogation_technique_detailField;
		
		private int enum_derogation_economique_idField;
		
		private string derogation_economique_detailField;
		
		private int enum_derogation_ventilation_idField;
		
		private string derogation_ventilation_detailField;
		
		/// <summary>
		/// Unlike the other enum_*_id fields, which are ints, this one is a string. When it is null
		/// it is left out rather than written as 0.
		/// </summary>
		private string enum_consentement_formulaire_idField;
		
		private int enum_commanditaire_idField;
		
		private string horodatage_historisationField;
		
		/// <summary>
		/// Stays null unless a caller or the deserializer assigns it. When null it is written as a
		/// nil element, because its property is nullable.
		/// </summary>
		private administratifinformation_formulaire_consentement information_formulaire_consentementField;
		
		/// <summary>
		/// With IsNullable=true, a null value produces an empty element marked xsi:nil="true"
		/// instead of dropping the element. Reading such an element back yields null.
		/// </summary>
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string dpe_a_remplacer {
			get {
				return this.dpe_a_remplacerField;
			}
			set {
				this.dpe_a_remplacerField = value;
			}
		}

		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string reference_interne_projet {
			get {
				return this.reference_interne_projetField;
			}
			set {
				this.reference_interne_projetField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string motif_remplacement {
			get {
				return this.motif_remplacementField;
			}
			set {
				this.motif_remplacementField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string dpe_immeuble_associe {
			get {
				return this.dpe_immeuble_associeField;
			}
			set {
				this.dpe_immeuble_associeField = value;
			}
		}
		
		/// <summary>
		/// Element name and value come from the enum type's own XML mapping. A value that is not a
		/// defined member makes serialization throw.
		/// </summary>
		public administratifEnum_version_id enum_version_id {
			get {
				return this.enum_version_idField;
			}
			set {
				this.enum_version_idField = value;
			}
		}
		
		/// <summary>
		/// DataType="date" writes only the calendar date. For example, 2021-03-15 14:30 becomes
		/// 2021-03-15 and the time is lost on a round trip.
		/// </summary>
		[System.Xml.Serialization.XmlElementAttribute(DataType="date")]
		public System.DateTime date_visite_diagnostiqueur {
			get {
				return this.date_visite_diagnostiqueurField;
			}
			set {
				this.date_visite_diagnostiqueurField = value;
			}
		}
		
		/// <summary>
		/// No IsNullable here, so a null owner name is omitted from the output entirely rather than
		/// emitted as nil.
		/// </summary>
		public string nom_proprietaire {
			get {
				return this.nom_proprietaireField;
			}
			set {
				this.nom_proprietaireField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string siren_proprietaire {
			get {
				return this.siren_proprietaireField;
			}
			set {
				this.siren_proprietaireField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string nom_proprietaire_installation_commune {
			get {
				return this.nom_proprietaire_installation_communeField;
			}
			set {
				this.nom_proprietaire_installation_communeField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(DataType="date")]
		public System.DateTime date_etablissement_dpe {
			get {
				return this.date_etablissement_dpeField;
			}
			set {
				this.date_etablissement_dpeField = value;
			}
		}
		
		public int enum_modele_dpe_id {
			get {
				return this.enum_modele_dpe_idField;
			}
			set {
				this.enum_modele_dpe_idField = value;
			}
		}
		
		/// <summary>
		/// A null diagnostiqueur is omitted because the property lacks IsNullable. When present,
		/// its fields are written as child elements described by administratifDiagnostiqueur.
		/// </summary>
		public administratifDiagnostiqueur diagnostiqueur {
			get {
				return this.diagnostiqueurField;
			}
			set {
				this.diagnostiqueurField = value;
			}
		}
		
		public administratifGeolocalisation geolocalisation {
			get {
				return this.geolocalisationField;
			}
			set {
				this.geolocalisationField = value;
			}
		}

		/// <summary>
		/// Like geolocalisation and diagnostiqueur, this nested object is omitted when null.
		/// </summary>
		public administratifAuditeur  auditeur {
			get {
				return this.auditeurField;
			}
			set {
				this.auditeurField = value;
			}
		}

		/// <summary>
		/// The three audit dates share the date-only rule. When left unset, they still appear as
		/// 0001-01-01, like every DateTime here.
		/// </summary>
		[System.Xml.Serialization.XmlElementAttribute(DataType="date")]
		public System.DateTime date_visite_auditeur {
			get {
				return this.date_visite_auditeurField;
			}
			set {
				this.date_visite_auditeurField = value;
			}
		}

		[System.Xml.Serialization.XmlElementAttribute(DataType="date")]
		public System.DateTime date_etablissement_audit {
			get {
				return this.date_etablissement_auditField;
			}
			set {
				this.date_etablissement_auditField = value;
			}
		}

		[System.Xml.Serialization.XmlElementAttribute(DataType="date")]
		public System.DateTime date_expiration_audit {
			get {
				return this.date_expiration_auditField;
			}
			set {
				this.date_expiration_auditField = value;
			}
		}

		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string numero_dpe {
			get {
				return this.numero_dpeField;
			}
			set {
				this.numero_dpeField = value;
			}
		}

		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string audit_a_remplacer {
			get {
				return this.audit_a_remplacerField;
			}
			set {
				this.audit_a_remplacerField = value;
			}
		}

		/// <summary>
		/// Combines Nullable with IsNullable=true: a null value is written as a nil element, and a
		/// nil element reads back as null.
		/// </summary>
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public System.Nullable<administratifEnum_version_dpe_id> enum_version_dpe_id {
			get {
				return this.enum_version_dpe_idField;
			}
			set {
				this.enum_version_dpe_idField = value;
			}
		}

		/// <summary>
		/// XmlIgnore keeps the flag itself out of the XML. The serializer still reads it to decide
		/// whether enum_version_dpe_id is emitted.
		/// </summary>
		[System.Xml.Serialization.XmlIgnoreAttribute()]
		public bool enum_version_dpe_idSpecified {
			get {
				// The getter assigns true before returning, so the value it reports does not
				// reflect what the setter last stored.
				this.enum_version_dpe_idFieldSpecified = true;
				return this.enum_version_dpe_idFieldSpecified;
			}
			set {
				this.enum_version_dpe_idFieldSpecified = value;
			}
		}
		
		public administratifEnum_version_audit_id enum_version_audit_id {
			get {
				return this.enum_version_audit_idField;
			}
			set {
				this.enum_version_audit_idField = value;
			}
		}
		
		/// <summary>
		/// Model, derogation and commanditaire codes are plain ints with no range checks. Any
		/// integer passes through unchanged, and 0 is written when unset.
		/// </summary>
		public int enum_modele_audit_id {
			get {
				return this.enum_modele_audit_idField;
			}
			set {
				this.enum_modele_audit_idField = value;
			}
		}
		
		public int enum_derogation_technique_id {
			get {
				return this.enum_derogation_technique_idField;
			}
			set {
				this.enum_derogation_technique_idField = value;
			}
		}
		
		/// <summary>
		/// Each derogation detail string is independent of its matching int code. Nothing here
		/// enforces that a detail is present when a code is set.
		/// </summary>
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string derogation_technique_detail {
			get {
				return this.derogation_technique_detailField;
			}
			set {
				this.derogation_technique_detailField = value;
			}
		}
		
		public int enum_derogation_economique_id {
			get {
				return this.enum_derogation_economique_idField;
			}
			set {
				this.enum_derogation_economique_idField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string derogation_economique_detail {
			get {
				return this.derogation_economique_detailField;
			}
			set {
				this.derogation_economique_detailField = value;
			}
		}
		
		public int enum_derogation_ventilation_id {
			get {
				return this.enum_derogation_ventilation_idField;
			}
			set {
				this.enum_derogation_ventilation_idField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string derogation_ventilation_detail {
			get {
				return this.derogation_ventilation_detailField;
			}
			set {
				this.derogation_ventilation_detailField = value;
			}
		}
		
		public string enum_consentement_formulaire_id {
			get {
				return this.enum_consentement_formulaire_idField;
			}
			set {
				this.enum_consentement_formulaire_idField = value;
			}
		}
		
		public int enum_commanditaire_id {
			get {
				return this.enum_commanditaire_idField;
			}
			set {
				this.enum_commanditaire_idField = value;
			}
		}
		
		/// <summary>
		/// Held as a raw string, not a DateTime, so its format is whatever the caller supplies and
		/// is written verbatim.
		/// </summary>
		public string horodatage_historisation {
			get {
				return this.horodatage_historisationField;
			}
			set {
				this.horodatage_historisationField = value;
			}
		}
		
		/// <summary>
		/// A nil element here deserializes to null, so readers must null-check before touching the
		/// consent-form fields.
		/// </summary>
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public administratifinformation_formulaire_consentement information_formulaire_consentement {
			get {
				return this.information_formulaire_consentementField;
			}
			set {
				this.information_formulaire_consentementField = value;
			}
		}
	}
	
	/// <summary>
	/// Anonymous nested type, serialized only as the content of information_formulaire_consentement
	/// inside administratif.
	/// </summary>
	[System.SerializableAttribute()]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	public class administratifinformation_formulaire_consentement {
		
		private string nom_formulaireField;
		
		/// <summary>
		/// An int rather than a bool. Any integer is accepted and written as-is, with 0 when unset.
		/// </summary>
		private int personne_moraleField;
		
		private string siren_formulaireField;
		
		private string telephoneField;
		
		private string mailField;
		
		private string label_adresseField;
		
		private string label_adresse_avec_complementField;
		
		public string nom_formulaire {
			get {
				return this.nom_formulaireField;
			}
			set {
				this.nom_formulaireField = value;
			}
		}
		
		public int personne_morale {
			get {
				return this.personne_moraleField;
			}
			set {
				this.personne_moraleField = value;
			}
		}
		
		/// <summary>
		/// The SIREN, telephone and mail elements are written as nil when null. nom_formulaire and
		/// the two address labels are simply omitted when null.
		/// </summary>
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string siren_formulaire {
			get {
				return this.siren_formulaireField;
			}
			set {
				this.siren_formulaireField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string telephone {
			get {
				return this.telephoneField;
			}
			set {
				this.telephoneField = value;
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string mail {
			get {
				return this.mailField;
			}
			set {
				this.mailField = value;
			}
		}
		
		/// <summary>
		/// The plain label and the label with complement are separate strings. Neither is derived
		/// from the other, so both must be filled by the caller.
		/// </summary>
		public string label_adresse {
			get {
				return this.label_adresseField;
			}
			set {
				this.label_adresseField = value;
			}
		}
		
		public string label_adresse_avec_complement {
			get {
				return this.label_adresse_avec_complementField;
			}
			set {
				this.label_adresse_avec_complementField = value;
			}
		}
	}
	
	/// <summary>
	/// Anonymous nested type holding the diagnostiqueur block. None of its properties is marked
	/// nullable except version_moteur_calcul, so null strings vanish from the output.
	/// </summary>
	[System.SerializableAttribute()]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	public class administratifDiagnostiqueur {
		/// <summary>
		/// Written as 0 when unset, since an int is always serialized.
		/// </summary>
		private int usr_logiciel_idField;
		
		private string version_logicielField;
		
		private string version_moteur_calculField;
		
		private string nom_diagnostiqueurField;
		
		private string prenom_diagnostiqueurField;
		
		private string mail_diagnostiqueurField;
		
		private string telephone_diagnostiqueurField;
		
		private string adresse_diagnostiqueurField;
		
		private string entreprise_diagnostiqueurField;
		
		private string numero_certification_diagnostiqueurField;
		
		private string organisme_certificateurField;
		
		/// <summary>
		/// Exposed as an int with no validation. Deserializing non-numeric text for this element
		/// throws.
		/// </summary>
		public int usr_logiciel_id {
			get {
				return this.usr_logiciel_idField;
			}
			set {
				this.usr_logiciel_idField = value;
			}
		}
		
		public string version_logiciel {
			get {
				return this.version_logicielField;
			}
			set {
				this.version_logicielField = value;
			}
		}
		
		/// <summary>
		/// The only nullable element in this class: a null engine version still produces an
		/// element, marked xsi:nil.
		/// </summary>
		[System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
		public string version_moteur_calcul {
			get {
				return this.version_moteur_calculField;
			}
			set {
				this.version_moteur_calculField = value;
			}
		}
		
		/// <summary>
		/// Name, first name, contact and certification strings are stored and written verbatim. No
		/// trimming or format checks happen here.
		/// </summary>
		public string nom_diagnostiqueur {
			get {
				return this.nom_diagnostiqueurField;
			}
			set {
				this.nom_diagnostiqueurField = value;
			}
		}
		
		public string prenom_diagnostiqueur {
			get {
				return this.prenom_diagnostiqueurField;
			}
			set {
				this.prenom_diagnostiqueurField = value;
			}
		}
		
		public string mail_diagnostiqueur {
			get {
				return this.mail_diagnostiqueurField;
			}
			set {
				this.mail_diagnostiqueurField = value;
			}
		}
		
		public string telephone_diagnostiqueur {
			get {
				return this.telephone_diagnostiqueurField;
			}
			set {
				this.telephone_diagnostiqueurField = value;
			}
		}
		
		public string adresse_diagnostiqueur {
			get {
				return this.adresse_diagnostiqueurField;
			}
			set {
				this.adresse_diagnostiqueurField = value;
			}
		}
		
		public string entreprise_diagnostiqueur {
			get {
				return this.entreprise_diagnostiqueurField;
			}
			set {
				this.entreprise_diagnostiqueurField = value;
			}
		}
		
		public string numero_certification_diagnostiqueur {
			get {
				return this.numero_certification_diagnostiqueurField;
			}
			set {
				this.numero_certification_diagnostiqueurField = value;
			}
		}
		
		public string organisme_certificateur {
			get {
				return this.organisme_certificateurField;
			}
			set {
				this.organisme_certificateurField = value;
			}
		}
	}
}
