/*
 * Defines the XML shape of one generator entry: a container class whose two child objects hold its
 * input data and its intermediate results, both mapped by XmlSerializer. The input class keeps
 * strings, integer codes, a date and a volume in plain fields behind pass-through properties, with
 * no validation. Non-nullable ints and doubles are always written, as 0 by default. Nullable ints
 * and the date pair a value with an XmlIgnore'd Specified flag; callers must set the flag to true
 * for the element to be emitted, and the serializer sets it when it reads the element.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementInstallation_ecsGenerateur_ecs {
        /// <summary>
        /// A null reference here leaves the donnee_entree element out of the output, because the
        /// property has no IsNullable setting. An absent element on input leaves it null, so
        /// readers should check it before use.
        /// </summary>
        private logementInstallation_ecsGenerateur_ecsDonnee_entree donnee_entreeField;
        
        /// <summary>
        /// Holds a logementInstallation_ecsGenerateur_ecsDonnee_intermediaire, which the serializer
        /// creates only when the matching element is present in the input.
        /// </summary>
        private logementInstallation_ecsGenerateur_ecsDonnee_intermediaire donnee_intermediaireField;

        /// <remarks/>
        public logementInstallation_ecsGenerateur_ecsDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }

        /// <remarks/>
        public logementInstallation_ecsGenerateur_ecsDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class logementInstallation_ecsGenerateur_ecsDonnee_entree {
        /// <summary>
        /// Marked IsNullable, so a null description is written as an empty element carrying xsi:nil
        /// rather than being dropped. Reading such an element gives null again.
        /// </summary>
        private string descriptionField;
        
        /// <summary>
        /// Unlike description, this string has no IsNullable setting. A null value leaves the
        /// element out entirely, while an empty string writes an empty element.
        /// </summary>
        private string referenceField;
        
        /// <summary>
        /// Handled like description: null becomes an xsi:nil element.
        /// </summary>
        private string reference_generateur_mixteField;
        
        /// <summary>
        /// Stored as a plain int, not a C# enum, so any integer is accepted and round-trips. An
        /// unset value serializes as 0.
        /// </summary>
        private int enum_type_generateur_ecs_idField;
        
        /// <summary>
        /// Null is emitted as xsi:nil, not omitted, because its property sets IsNullable.
        /// </summary>
        private string ref_produit_generateur_ecsField;
        
        /// <summary>
        /// Like the other enum_ ids, a required int that is always emitted, as 0 when never
        /// assigned.
        /// </summary>
        private int enum_usage_generateur_idField;
        
        private int enum_type_energie_idField;
        
        /// <summary>
        /// Paired with tv_generateur_combustion_idFieldSpecified below. For example, setting the id
        /// to 5 without the flag produces no element at all, while the flag set to true with a null
        /// id produces an xsi:nil element.
        /// </summary>
        private System.Nullable<int> tv_generateur_combustion_idField;
        
        private bool tv_generateur_combustion_idFieldSpecified;
        
        /// <summary>
        /// Required int with no Specified flag, so it is emitted even when nothing assigned it.
        /// </summary>
        private int enum_methode_saisie_carac_sys_idField;
        
        /// <summary>
        /// The nullable ids that follow use the same value and flag pairing. The flag, not whether
        /// the value is null, decides whether the element is written.
        /// </summary>
        private System.Nullable<int> tv_pertes_stockage_idField;
        
        private bool tv_pertes_stockage_idFieldSpecified;
        
        private System.Nullable<int> tv_scop_idField;
        
        private bool tv_scop_idFieldSpecified;
        
        private System.Nullable<int> enum_periode_installation_ecs_thermo_idField;
        
        private bool enum_periode_installation_ecs_thermo_idFieldSpecified;
        
        /// <summary>
        /// Written as xsi:nil when null. It has no flag, so unlike the nullable ints it is never
        /// omitted.
        /// </summary>
        private string identifiant_reseau_chaleurField;
        
        /// <summary>
        /// Mapped with DataType date, so only the calendar date is written as xs:date and any time
        /// of day is dropped. Reading it back yields midnight of that day.
        /// </summary>
        private System.Nullable<System.DateTime> date_arrete_reseau_chaleurField;
        
        /// <summary>
        /// Must be set to true along with the date for the element to appear. The serializer sets
        /// it when the element is read.
        /// </summary>
        private bool date_arrete_reseau_chaleurFieldSpecified;
        
        /// <summary>
        /// Nullable id with its own flag, separate from identifiant_reseau_chaleur, which is a
        /// string and has no flag.
        /// </summary>
        private System.Nullable<int> tv_reseau_chaleur_idField;
        
        private bool tv_reseau_chaleur_idFieldSpecified;
        
        private int enum_type_stockage_ecs_idField;
        
        /// <summary>
        /// A plain int that is always written. By contrast, position_volume_chauffe_stockage below
        /// is a nullable int with its own flag and can be absent from the XML.
        /// </summary>
        private int position_volume_chauffeField;
        
        private System.Nullable<int> position_volume_chauffe_stockageField;
        
        private bool position_volume_chauffe_stockageFieldSpecified;
        
        /// <summary>
        /// Plain double with no flag, so a volume that was never set cannot be told apart from 0
        /// after serialization.
        /// </summary>
        private double volume_stockageField;
        
        /// <summary>
        /// Held as a nullable int rather than a bool, so no value range is enforced here. It
        /// follows the usual Specified pairing.
        /// </summary>
        private System.Nullable<int> presence_ventouseField;
        
        private bool presence_ventouseFieldSpecified;
        
        /// <summary>
        /// Last member, and so normally the last element of this type in the XML output.
        /// </summary>
        private int enum_etat_composant_idField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }

        /// <remarks/>
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference_generateur_mixte {
            get {
                return this.reference_generateur_mixteField;
            }
            set {
                this.reference_generateur_mixteField = value;
            }
        }

        /// <remarks/>
        public int enum_type_generateur_ecs_id {
            get {
                return this.enum_type_generateur_ecs_idField;
            }
            set {
                this.enum_type_generateur_ecs_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ref_produit_generateur_ecs {
            get {
                return this.ref_produit_generateur_ecsField;
            }
            set {
                this.ref_produit_generateur_ecsField = value;
            }
        }

        /// <remarks/>
        public int enum_usage_generateur_id {
            get {
                return this.enum_usage_generateur_idField;
            }
            set {
                this.enum_usage_generateur_idField = value;
            }
        }

        /// <remarks/>
        public int enum_type_energie_id {
            get {
                return this.enum_type_energie_idField;
            }
            set {
                this.enum_type_energie_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_generateur_combustion_id {
            get {
                return this.tv_generateur_combustion_idField;
            }
            set {
                this.tv_generateur_combustion_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_generateur_combustion_idSpecified {
            get {
                return this.tv_generateur_combustion_idFieldSpecified;
            }
            // Assigning tv_generateur_combustion_id does not touch this flag; the two fields
            // change independently.
            set {
                this.tv_generateur_combustion_idFieldSpecified = value;
            }
        }

        /// <remarks/>
        public int enum_methode_saisie_carac_sys_id {
            get {
                return this.enum_methode_saisie_carac_sys_idField;
            }
            set {
                this.enum_methode_saisie_carac_sys_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_pertes_stockage_id {
            get {
                return this.tv_pertes_stockage_idField;
            }
            set {
                this.tv_pertes_stockage_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_pertes_stockage_idSpecified {
            get {
                return this.tv_pertes_stockage_idFieldSpecified;
            }
            set {
                this.tv_pertes_stockage_idFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_scop_id {
            get {
                return this.tv_scop_idField;
            }
            set {
                this.tv_scop_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_scop_idSpecified {
            get {
                return this.tv_scop_idFieldSpecified;
            }
            set {
                this.tv_scop_idFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_periode_installation_ecs_thermo_id {
            get {
                return this.enum_periode_installation_ecs_thermo_idField;
            }
            set {
                this.enum_periode_installation_ecs_thermo_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_periode_installation_ecs_thermo_idSpecified {
            get {
                return this.enum_periode_installation_ecs_thermo_idFieldSpecified;
            }
            set {
                this.enum_periode_installation_ecs_thermo_idFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string identifiant_reseau_chaleur {
            get {
                return this.identifiant_reseau_chaleurField;
            }
            set {
                this.identifiant_reseau_chaleurField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", IsNullable=true)]
        public System.Nullable<System.DateTime> date_arrete_reseau_chaleur {
            get {
                return this.date_arrete_reseau_chaleurField;
            }
            set {
                this.date_arrete_reseau_chaleurField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool date_arrete_reseau_chaleurSpecified {
            get {
                return this.date_arrete_reseau_chaleurFieldSpecified;
            }
            set {
                this.date_arrete_reseau_chaleurFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_reseau_chaleur_id {
            get {
                return this.tv_reseau_chaleur_idField;
            }
            set {
                this.tv_reseau_chaleur_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_reseau_chaleur_idSpecified {
            get {
                return this.tv_reseau_chaleur_idFieldSpecified;
            }
            set {
                // Callers that fill tv_reseau_chaleur_id must also set this to true, or the id is
                // silently left out of the output.
                this.tv_reseau_chaleur_idFieldSpecified = value;
            }
        }

        /// <remarks/>
        public int enum_type_stockage_ecs_id {
            get {
                return this.enum_type_stockage_ecs_idField;
            }
            set {
                this.enum_type_stockage_ecs_idField = value;
            }
        }

        /// <remarks/>
        public int position_volume_chauffe {
            get {
                return this.position_volume_chauffeField;
            }
            set {
                this.position_volume_chauffeField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> position_volume_chauffe_stockage {
            get {
                return this.position_volume_chauffe_stockageField;
            }
            set {
                this.position_volume_chauffe_stockageField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool position_volume_chauffe_stockageSpecified {
            get {
                return this.position_volume_chauffe_stockageFieldSpecified;
            }
            set {
                this.position_volume_chauffe_stockageFieldSpecified = value;
            }
        }

        /// <remarks/>
        public double volume_stockage {
            get {
                return this.volume_stockageField;
            }
            set {
                this.volume_stockageField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> presence_ventouse {
            get {
                return this.presence_ventouseField;
            }
            set {
                this.presence_ventouseField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_ventouseSpecified {
            get {
                return this.presence_ventouseFieldSpecified;
            }
            set {
                this.presence_ventouseFieldSpecified = value;
            }
        }

        /// <remarks/>
        public int enum_etat_composant_id {
            get {
                return this.enum_etat_composant_idField;
            }
            set {
                this.enum_etat_composant_idField = value;
            }
        }
    }
}
