/*
 * Maps one heating-installation XML block onto plain objects that XmlSerializer reads and writes;
 * the classes only store values and run no logic. The root class holds a donnee_entree object, a
 * donnee_intermediaire object and two arrays, emitters and generators, whose items carry their own
 * donnee_entree (and, for generators, donnee_intermediaire) objects, so data moves only through
 * this nesting. Optional values use a Nullable field paired with an XmlIgnore'd ...Specified flag:
 * the serializer sets the flag when it reads the element and, on write, emits the element only
 * when the flag is true, so code that fills values by hand must set both. Plain int and double
 * properties have no flag, are written on every serialization, and stay 0 when their element is
 * absent on read.
 */
using System;
using System.Xml.Serialization;

namespace Torlavo.mDPE_2020_ADEME
{
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufInstallation_chauffage
    {
        /// <summary>
        /// Input-data child of the installation; when the reference is null the element is left out
        /// on write, because this property does not set IsNullable.
        /// </summary>
        private dpeLogement_neufInstallation_chauffageDonnee_entree donnee_entreeField;

        /// <summary>
        /// Intermediate-result child; it is serialized the same way as donnee_entree, so a null
        /// here means no element rather than an xsi:nil one.
        /// </summary>
        private dpeLogement_neufInstallation_chauffageDonnee_intermediaire donnee_intermediaireField;

        /// <summary>
        /// Written as an emetteur_chauffage_collection wrapper holding one emetteur_chauffage child
        /// per array entry, the child name coming from the XmlArrayItem on the property. An empty
        /// array still gives an empty wrapper element, while a null array omits the wrapper
        /// entirely.
        /// </summary>
        private dpeLogement_neufInstallation_chauffageEmetteur_chauffage[] emetteur_chauffage_collectionField;

        /// <summary>
        /// Same wrapper-and-item layout as the emitter array, with each entry written as a
        /// generateur_chauffage child inside generateur_chauffage_collection.
        /// </summary>
        private dpeLogement_neufInstallation_chauffageGenerateur_chauffage[] generateur_chauffage_collectionField;

        /// <remarks/>
        public dpeLogement_neufInstallation_chauffageDonnee_entree donnee_entree
        {
            get => donnee_entreeField;
            // Plain reference assignment with no validation: the caller's object itself is stored,
            // so changes made to it afterwards still appear when the installation is serialized.
            set => donnee_entreeField = value;
        }

        /// <remarks/>
        public dpeLogement_neufInstallation_chauffageDonnee_intermediaire donnee_intermediaire
        {
            get => donnee_intermediaireField;
            set => donnee_intermediaireField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("emetteur_chauffage", IsNullable = false)]
        public dpeLogement_neufInstallation_chauffageEmetteur_chauffage[] emetteur_chauffage_collection
        {
            get => emetteur_chauffage_collectionField;
            // The array is stored by reference, not copied; replacing or editing its entries later
            // changes what gets written.
            set => emetteur_chauffage_collectionField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("generateur_chauffage", IsNullable = false)]
        public dpeLogement_neufInstallation_chauffageGenerateur_chauffage[] generateur_chauffage_collection
        {
            get => generateur_chauffage_collectionField;
            set => generateur_chauffage_collectionField = value;
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufInstallation_chauffageDonnee_entree
    {
        /// <summary>
        /// Because the property sets IsNullable = true, a null string is written as an empty
        /// element marked xsi:nil="true" instead of being omitted.
        /// </summary>
        private string descriptionField;

        private string referenceField;

        /// <summary>
        /// Optional value whose presence in the XML is governed by surface_chauffeeFieldSpecified,
        /// not by whether this Nullable holds a value.
        /// </summary>
        private System.Nullable<double> surface_chauffeeField;

        /// <summary>
        /// Backing flag for surface_chauffeeSpecified. On write, false drops the element even if a
        /// number is set, and true with a null value produces an xsi:nil element; on read, the
        /// serializer sets it to true when the element appears.
        /// </summary>
        private bool surface_chauffeeFieldSpecified;

        /// <summary>
        /// Optional number handled with the same value-plus-flag pattern as surface_chauffee,
        /// paired with rdimFieldSpecified.
        /// </summary>
        private System.Nullable<double> rdimField;

        private bool rdimFieldSpecified;

        /// <summary>
        /// Plain int with no Specified flag, so it is emitted on every write; a document lacking
        /// the element deserializes it as 0, which cannot be told apart from an explicit 0.
        /// </summary>
        private int enum_cfg_installation_ch_idField;

        /// <summary>
        /// Required in the same way as enum_cfg_installation_ch_id: always written, defaulting to 0
        /// when absent on read.
        /// </summary>
        private int enum_type_installation_idField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string description
        {
            get => descriptionField;
            set => descriptionField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string reference
        {
            get => referenceField;
            set => referenceField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> surface_chauffee
        {
            get => surface_chauffeeField;
            set => surface_chauffeeField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_chauffeeSpecified
        {
            // Marked XmlIgnore so the flag itself never becomes an element; XmlSerializer finds it
            // by the name surface_chauffee plus "Specified" and uses it only to decide whether
            // surface_chauffee is written.
            get => surface_chauffeeFieldSpecified;
            set => surface_chauffeeFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> rdim
        {
            get => rdimField;
            set => rdimField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rdimSpecified
        {
            get => rdimFieldSpecified;
            set => rdimFieldSpecified = value;
        }

        /// <remarks/>
        public int enum_cfg_installation_ch_id
        {
            get => enum_cfg_installation_ch_idField;
            set => enum_cfg_installation_ch_idField = value;
        }

        /// <remarks/>
        public int enum_type_installation_id
        {
            get => enum_type_installation_idField;
            set => enum_type_installation_idField = value;
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufInstallation_chauffageDonnee_intermediaire
    {
        /// <summary>
        /// Non-nullable double, so it is always written; a freshly created object emits 0 here
        /// unless a value is assigned.
        /// </summary>
        private double besoin_chField;

        /// <summary>
        /// Optional counterpart to besoin_ch; it appears in the output only when conso_chSpecified
        /// is true. For example, value 12.5 with the flag false writes no conso_ch element.
        /// </summary>
        private System.Nullable<double> conso_chField;

        private bool conso_chFieldSpecified;

        /// <remarks/>
        public double besoin_ch
        {
            get => besoin_chField;
            set => besoin_chField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> conso_ch
        {
            get => conso_chField;
            set => conso_chField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool conso_chSpecified
        {
            get => conso_chFieldSpecified;
            set => conso_chFieldSpecified = value;
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufInstallation_chauffageEmetteur_chauffage
    {
        /// <summary>
        /// Emitter entries carry only an input-data object; no intermediate block exists at this
        /// level.
        /// </summary>
        private dpeLogement_neufInstallation_chauffageEmetteur_chauffageDonnee_entree donnee_entreeField;

        /// <remarks/>
        public dpeLogement_neufInstallation_chauffageEmetteur_chauffageDonnee_entree donnee_entree
        {
            get => donnee_entreeField;
            set => donnee_entreeField = value;
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufInstallation_chauffageEmetteur_chauffageDonnee_entree
    {
        /// <summary>
        /// Nullable string written as xsi:nil when null, the same as the installation-level
        /// description.
        /// </summary>
        private string descriptionField;

        private string referenceField;

        /// <summary>
        /// Value-plus-flag pair as at installation level, kept separately per emitter, so each
        /// emitter may include or omit its own surface_chauffee.
        /// </summary>
        private System.Nullable<double> surface_chauffeeField;

        private bool surface_chauffeeFieldSpecified;

        /// <summary>
        /// Required int with no flag: written for every emitter and read back as 0 when missing.
        /// </summary>
        private int enum_type_emission_distribution_idField;

        /// <summary>
        /// Held as an int rather than a bool, so this class accepts any integer; no range check
        /// happens here. Its presence in the XML follows reseau_distribution_isoleFieldSpecified.
        /// </summary>
        private System.Nullable<int> reseau_distribution_isoleField;

        private bool reseau_distribution_isoleFieldSpecified;

        /// <summary>
        /// Optional int; the element is written only while
        /// enum_periode_installation_emetteur_idFieldSpecified is true.
        /// </summary>
        private System.Nullable<int> enum_periode_installation_emetteur_idField;

        private bool enum_periode_installation_emetteur_idFieldSpecified;

        /// <summary>
        /// Optional int governed by enum_temp_distribution_ch_idFieldSpecified; when the flag is
        /// true and the value null, an xsi:nil element is written.
        /// </summary>
        private System.Nullable<int> enum_temp_distribution_ch_idField;

        private bool enum_temp_distribution_ch_idFieldSpecified;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string description
        {
            get => descriptionField;
            set => descriptionField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string reference
        {
            get => referenceField;
            set => referenceField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> surface_chauffee
        {
            get => surface_chauffeeField;
            set => surface_chauffeeField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_chauffeeSpecified
        {
            get => surface_chauffeeFieldSpecified;
            set => surface_chauffeeFieldSpecified = value;
        }

        /// <remarks/>
        public int enum_type_emission_distribution_id
        {
            get => enum_type_emission_distribution_idField;
            set => enum_type_emission_distribution_idField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> reseau_distribution_isole
        {
            get => reseau_distribution_isoleField;
            set => reseau_distribution_isoleField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool reseau_distribution_isoleSpecified
        {
            get => reseau_distribution_isoleFieldSpecified;
            set => reseau_distribution_isoleFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> enum_periode_installation_emetteur_id
        {
            get => enum_periode_installation_emetteur_idField;
            set => enum_periode_installation_emetteur_idField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_periode_installation_emetteur_idSpecified
        {
            get => enum_periode_installation_emetteur_idFieldSpecified;
            set => enum_periode_installation_emetteur_idFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> enum_temp_distribution_ch_id
        {
            get => enum_temp_distribution_ch_idField;
            set => enum_temp_distribution_ch_idField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_temp_distribution_ch_idSpecified
        {
            get => enum_temp_distribution_ch_idFieldSpecified;
            set => enum_temp_distribution_ch_idFieldSpecified = value;
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufInstallation_chauffageGenerateur_chauffage
    {
        /// <summary>
        /// Generator input-data child, omitted from the output when null.
        /// </summary>
        private dpeLogement_neufInstallation_chauffageGenerateur_chauffageDonnee_entree donnee_entreeField;

        /// <summary>
        /// Generator intermediate-data child, serialized beside donnee_entree inside each
        /// generateur_chauffage element.
        /// </summary>
        private dpeLogement_neufInstallation_chauffageGenerateur_chauffageDonnee_intermediaire donnee_intermediaireField;

        /// <remarks/>
        public dpeLogement_neufInstallation_chauffageGenerateur_chauffageDonnee_entree donnee_entree
        {
            get => donnee_entreeField;
            set => donnee_entreeField = value;
        }

        /// <remarks/>
        public dpeLogement_neufInstallation_chauffageGenerateur_chauffageDonnee_intermediaire donnee_intermediaire
        {
            get => donnee_intermediaireField;
            set => donnee_intermediaireField = value;
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufInstallation_chauffageGenerateur_chauffageDonnee_entree
    {
        private string descriptionField;

        private string referenceField;

        /// <summary>
        /// Nullable string with no Specified flag, so it is never omitted: a null value is written
        /// as an xsi:nil element.
        /// </summary>
        private string ref_produit_generateur_chField;

        /// <summary>
        /// Together with the next two ints this field has no flag, so all three are emitted for
        /// every generator and read back as 0 when absent.
        /// </summary>
        private int enum_type_generateur_ch_idField;

        private int enum_usage_generateur_idField;

        private int enum_type_energie_idField;

        /// <summary>
        /// Optional int kept as a number, not a bool; whether it is written depends on
        /// position_volume_chauffeFieldSpecified.
        /// </summary>
        private System.Nullable<int> position_volume_chauffeField;

        private bool position_volume_chauffeFieldSpecified;

        /// <summary>
        /// Optional int paired with tv_reseau_chaleur_idFieldSpecified, following the same presence
        /// rules as the other flagged fields.
        /// </summary>
        private System.Nullable<int> tv_reseau_chaleur_idField;

        private bool tv_reseau_chaleur_idFieldSpecified;

        /// <summary>
        /// String without a Specified flag, unlike the neighbouring optional ints; when it is null
        /// the element is still written, marked xsi:nil.
        /// </summary>
        private string identifiant_reseau_chaleurField;

        /// <summary>
        /// Optional date whose element is written only when
        /// date_arrete_reseau_chaleurFieldSpecified is true.
        /// </summary>
        private System.Nullable<System.DateTime> date_arrete_reseau_chaleurField;

        private bool date_arrete_reseau_chaleurFieldSpecified;

        /// <summary>
        /// Optional int paired with n_radiateurs_gazFieldSpecified; this class applies no lower or
        /// upper bound, so negative values pass through unchanged.
        /// </summary>
        private System.Nullable<int> n_radiateurs_gazField;

        private bool n_radiateurs_gazFieldSpecified;

        /// <summary>
        /// Optional int; it is written only while presence_ventouseFieldSpecified is true, and a
        /// null value then gives an xsi:nil element.
        /// </summary>
        private System.Nullable<int> presence_ventouseField;

        private bool presence_ventouseFieldSpecified;

        /// <summary>
        /// Same optional int pattern, governed by presence_regulation_combustionFieldSpecified.
        /// </summary>
        private System.Nullable<int> presence_regulation_combustionField;

        private bool presence_regulation_combustionFieldSpecified;

        /// <summary>
        /// Optional int whose element appears only while
        /// enum_methode_saisie_carac_sys_idFieldSpecified is true.
        /// </summary>
        private System.Nullable<int> enum_methode_saisie_carac_sys_idField;

        private bool enum_methode_saisie_carac_sys_idFieldSpecified;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string description
        {
            get => descriptionField;
            set => descriptionField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string reference
        {
            get => referenceField;
            set => referenceField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string ref_produit_generateur_ch
        {
            get => ref_produit_generateur_chField;
            set => ref_produit_generateur_chField = value;
        }

        /// <remarks/>
        public int enum_type_generateur_ch_id
        {
            get => enum_type_generateur_ch_idField;
            set => enum_type_generateur_ch_idField = value;
        }

        /// <remarks/>
        public int enum_usage_generateur_id
        {
            get => enum_usage_generateur_idField;
            set => enum_usage_generateur_idField = value;
        }

        /// <remarks/>
        public int enum_type_energie_id
        {
            get => enum_type_energie_idField;
            set => enum_type_energie_idField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> position_volume_chauffe
        {
            get => position_volume_chauffeField;
            set => position_volume_chauffeField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool position_volume_chauffeSpecified
        {
            get => position_volume_chauffeFieldSpecified;
            set => position_volume_chauffeFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> tv_reseau_chaleur_id
        {
            get => tv_reseau_chaleur_idField;
            set => tv_reseau_chaleur_idField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_reseau_chaleur_idSpecified
        {
            get => tv_reseau_chaleur_idFieldSpecified;
            set => tv_reseau_chaleur_idFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string identifiant_reseau_chaleur
        {
            get => identifiant_reseau_chaleurField;
            set => identifiant_reseau_chaleurField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date", IsNullable = true)]
        public System.Nullable<System.DateTime> date_arrete_reseau_chaleur
        {
            // DataType = "date" makes XmlSerializer write only the xs:date part, so a value
            // holding a time of day loses that time on write, and reading gives a DateTime at
            // midnight.
            get => date_arrete_reseau_chaleurField;
            set => date_arrete_reseau_chaleurField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool date_arrete_reseau_chaleurSpecified
        {
            get => date_arrete_reseau_chaleurFieldSpecified;
            set => date_arrete_reseau_chaleurFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> n_radiateurs_gaz
        {
            get => n_radiateurs_gazField;
            set => n_radiateurs_gazField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool n_radiateurs_gazSpecified
        {
            get => n_radiateurs_gazFieldSpecified;
            set => n_radiateurs_gazFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> presence_ventouse
        {
            get => presence_ventouseField;
            set => presence_ventouseField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_ventouseSpecified
        {
            get => presence_ventouseFieldSpecified;
            set => presence_ventouseFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> presence_regulation_combustion
        {
            get => presence_regulation_combustionField;
            set => presence_regulation_combustionField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_regulation_combustionSpecified
        {
            get => presence_regulation_combustionFieldSpecified;
            set => presence_regulation_combustionFieldSpecified = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> enum_methode_saisie_carac_sys_id
        {
            get => enum_methode_saisie_carac_sys_idField;
            set => enum_methode_saisie_carac_sys_idField = value;
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_methode_saisie_carac_sys_idSpecified
        {
            get => enum_methode_saisie_carac_sys_idFieldSpecified;
            // As with every flag in these classes, setting a value through the matching property
            // does not set this flag; callers must set both for the element to be written.
            set => enum_methode_saisie_carac_sys_idFieldSpecified = value;
        }
    }
}
