/*
 * Maps an XML element onto three object layers for XmlSerializer. logementProduction_elec_enr ties
 * together an input block, an intermediate block and an array of panneaux_pv items, each described
 * by the other classes here. All properties copy straight to and from their fields, with no checks
 * or computed values. Optional members use the nullable-value-plus-Specified-flag pattern: the
 * ignored bool decides whether XmlSerializer writes the element and is set when reading finds it.
 * Every panneaux_pv member is optional in this way, the input class has only required members, and
 * the intermediate class has one optional value.
 */
using Newtonsoft.Json;
using System.Xml.Serialization;

namespace Torlavo.mDPE_2020_ADEME
{
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementProduction_elec_enr
    {

        /// <summary>
        /// A null input block is dropped from the output, since it carries no IsNullable setting.
        /// </summary>
        private logementProduction_elec_enrDonnee_entree donnee_entreeField;

        private logementProduction_elec_enrDonnee_intermediaire donnee_intermediaireField;

        private logementProduction_elec_enrPanneaux_pv[] panneaux_pv_collectionField;

        public logementProduction_elec_enrDonnee_entree donnee_entree
        {
            get
            {
                return this.donnee_entreeField;
            }
            set
            {
                this.donnee_entreeField = value;
            }
        }

        /// <summary>
        /// IsNullable true writes a null intermediate block as an xsi:nil element instead of
        /// omitting it, so the element is still present when no intermediate values exist.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public logementProduction_elec_enrDonnee_intermediaire donnee_intermediaire
        {
            get
            {
                return this.donnee_intermediaireField;
            }
            set
            {
                this.donnee_intermediaireField = value;
            }
        }

        /// <summary>
        /// Written as a panneaux_pv_collection wrapper with one panneaux_pv child per entry. Null
        /// entries produce no element.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("panneaux_pv", IsNullable = false)]
        public logementProduction_elec_enrPanneaux_pv[] panneaux_pv_collection
        {
            get
            {
                return this.panneaux_pv_collectionField;
            }
            set
            {
                this.panneaux_pv_collectionField = value;
            }
        }
    }

    /// <summary>
    /// Holds the input values. The ints have no Specified flag, so they are always written and come
    /// back as 0 when absent.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementProduction_elec_enrDonnee_entree
    {

        private string descriptionField;

        private string referenceField;

        /// <summary>
        /// Stored as an int rather than a bool, so any integer value round-trips unchanged.
        /// </summary>
        private int presence_production_pvField;

        private int enum_type_enr_idField;

        private int enum_etat_composant_idField;

        /// <summary>
        /// Because of IsNullable, a null description is written as an xsi:nil element, whereas a
        /// null reference below is left out entirely.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string description
        {
            get
            {
                return this.descriptionField;
            }
            set
            {
                this.descriptionField = value;
            }
        }

        public string reference
        {
            get
            {
                return this.referenceField;
            }
            set
            {
                this.referenceField = value;
            }
        }

        public int presence_production_pv
        {
            get
            {
                return this.presence_production_pvField;
            }
            set
            {
                this.presence_production_pvField = value;
            }
        }

        public int enum_type_enr_id
        {
            get
            {
                return this.enum_type_enr_idField;
            }
            set
            {
                this.enum_type_enr_idField = value;
            }
        }

        public int enum_etat_composant_id
        {
            get
            {
                return this.enum_etat_composant_idField;
            }
            set
            {
                this.enum_etat_composant_idField = value;
            }
        }
    }

    /// <summary>
    /// Intermediate values: one optional ratio and two required doubles.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementProduction_elec_enrDonnee_intermediaire
    {

        /// <summary>
        /// Paired with taux_autoproductionFieldSpecified: the value reaches the XML only when that
        /// flag is true.
        /// </summary>
        private double? taux_autoproductionField;

        private bool taux_autoproductionFieldSpecified;

        /// <summary>
        /// Required doubles, written every time and read as 0 when missing. For example, a file
        /// without production_pv yields 0.0 here.
        /// </summary>
        private double production_pvField;

        private double conso_elec_acField;

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? taux_autoproduction
        {
            get
            {
                return this.taux_autoproductionField;
            }
            set
            {
                this.taux_autoproductionField = value;
            }
        }

        /// <summary>
        /// XmlIgnore keeps the flag itself out of the XML. The serializer finds it by the name
        /// taux_autoproduction plus Specified, so renaming only one of the two breaks the link.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool taux_autoproductionSpecified
        {
            get
            {
                return this.taux_autoproductionFieldSpecified;
            }
            set
            {
                this.taux_autoproductionFieldSpecified = value;
            }
        }

        public double production_pv
        {
            get
            {
                return this.production_pvField;
            }
            set
            {
                this.production_pvField = value;
            }
        }

        public double conso_elec_ac
        {
            get
            {
                return this.conso_elec_acField;
            }
            set
            {
                this.conso_elec_acField = value;
            }
        }
    }

    /// <summary>
    /// Represents each array entry. Every member is a nullable value with a matching flag, so a new
    /// instance writes an empty panneaux_pv element until some flags are set.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementProduction_elec_enrPanneaux_pv
    {

        private double? surface_totale_capteursField;

        private bool surface_totale_capteursFieldSpecified;

        private double? ratio_virtualisationField;

        private bool ratio_virtualisationFieldSpecified;

        /// <summary>
        /// A nullable int rather than a double, so only whole counts can be stored.
        /// </summary>
        private int? nombre_moduleField;

        private bool nombre_moduleFieldSpecified;

        private int? tv_coef_orientation_pv_idField;

        private bool tv_coef_orientation_pv_idFieldSpecified;

        private int? enum_orientation_pv_idField;

        private bool enum_orientation_pv_idFieldSpecified;

        private int? enum_inclinaison_pv_idField;

        private bool enum_inclinaison_pv_idFieldSpecified;

        /// <summary>
        /// With surface_totale_capteursSpecified true and a null value, IsNullable writes xsi:nil.
        /// With the flag false, the element is skipped regardless of the value.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? surface_totale_capteurs
        {
            get
            {
                return this.surface_totale_capteursField;
            }
            set
            {
                this.surface_totale_capteursField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_totale_capteursSpecified
        {
            get
            {
                return this.surface_totale_capteursFieldSpecified;
            }
            set
            {
                this.surface_totale_capteursFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? ratio_virtualisation
        {
            get
            {
                return this.ratio_virtualisationField;
            }
            set
            {
                this.ratio_virtualisationField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ratio_virtualisationSpecified
        {
            get
            {
                return this.ratio_virtualisationFieldSpecified;
            }
            set
            {
                this.ratio_virtualisationFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? nombre_module
        {
            get
            {
                return this.nombre_moduleField;
            }
            set
            {
                this.nombre_moduleField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_moduleSpecified
        {
            get
            {
                return this.nombre_moduleFieldSpecified;
            }
            set
            {
                this.nombre_moduleFieldSpecified = value;
            }
        }

        /// <summary>
        /// The three codes from here on follow the same flag rule: each needs its own Specified
        /// property set true to be written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? tv_coef_orientation_pv_id
        {
            get
            {
                return this.tv_coef_orientation_pv_idField;
            }
            set
            {
                this.tv_coef_orientation_pv_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_coef_orientation_pv_idSpecified
        {
            get
            {
                return this.tv_coef_orientation_pv_idFieldSpecified;
            }
            set
            {
                this.tv_coef_orientation_pv_idFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? enum_orientation_pv_id
        {
            get
            {
                return this.enum_orientation_pv_idField;
            }
            set
            {
                this.enum_orientation_pv_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_orientation_pv_idSpecified
        {
            get
            {
                return this.enum_orientation_pv_idFieldSpecified;
            }
            set
            {
                this.enum_orientation_pv_idFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? enum_inclinaison_pv_id
        {
            get
            {
                return this.enum_inclinaison_pv_idField;
            }
            set
            {
                this.enum_inclinaison_pv_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_inclinaison_pv_idSpecified
        {
            get
            {
                return this.enum_inclinaison_pv_idFieldSpecified;
            }
            set
            {
                this.enum_inclinaison_pv_idFieldSpecified = value;
            }
        }
    }
}
