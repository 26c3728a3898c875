/*
 * Declares the XML shape of a record built from a donnee_entree section, a donnee_intermediaire
 * section and a list of panneaux_pv entries. It also declares the item types for each part.
 * Getters return their type's default and setters discard their value, so reads after assignment
 * or deserialization give null, 0 or 0.0. The Specified flags always report true, which makes
 * XmlSerializer emit every nullable element, as xsi:nil when the value is null.
 */
using System.Diagnostics;
using System.Xml.Serialization;
using System;
using System.Xml.Schema;
using System.ComponentModel;

namespace Torlavo.mDPE_2020_ADEME
{
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufProduction_elec_enr
    {
        private dpeLogement_neufProduction_elec_enrDonnee_entree donnee_entreeField;
        private dpeLogement_neufProduction_elec_enrDonnee_intermediaire donnee_intermediaireField;
        private dpeLogement_neufProduction_elec_enrPanneaux_pv[] panneaux_pv_collectionField;

        public dpeLogement_neufProduction_elec_enr() { }

        /// <summary>
        /// This property has no IsNullable and its getter returns null, so the donnee_entree
        /// element is omitted from the output.
        /// </summary>
        public dpeLogement_neufProduction_elec_enrDonnee_entree donnee_entree
        {
            get { return default(dpeLogement_neufProduction_elec_enrDonnee_entree); }
            set { }
        }

        /// <summary>
        /// Unlike donnee_entree, this property is marked IsNullable. The getter's null is therefore
        /// written as a donnee_intermediaire element with xsi:nil="true" rather than left out.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public dpeLogement_neufProduction_elec_enrDonnee_intermediaire donnee_intermediaire
        {
            get { return default(dpeLogement_neufProduction_elec_enrDonnee_intermediaire); }
            set { }
        }

        /// <summary>
        /// Serialized as a panneaux_pv_collection wrapper with one panneaux_pv child per entry.
        /// Null entries are skipped because IsNullable is false.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("panneaux_pv", IsNullable = false)]
        public dpeLogement_neufProduction_elec_enrPanneaux_pv[] panneaux_pv_collection
        {
            get { return default(dpeLogement_neufProduction_elec_enrPanneaux_pv[]); }
            set { }
        }
    }

    /// <summary>
    /// Input section. description and reference may be nil in XML. The two int members have no
    /// Specified flag, so they are always present.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufProduction_elec_enrDonnee_entree
    {
        private string descriptionField;
        private string referenceField;
        private int presence_production_pvField;
        private int enum_type_enr_idField;

        public dpeLogement_neufProduction_elec_enrDonnee_entree() { }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string description
        {
            get { return default(string); }
            set { }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string reference
        {
            get { return default(string); }
            set { }
        }

        /// <summary>
        /// Always serialized as 0, since the getter returns default(int) whatever was assigned.
        /// </summary>
        public int presence_production_pv
        {
            get { return default(int); }
            set { }
        }

        public int enum_type_enr_id
        {
            get { return default(int); }
            set { }
        }
    }

    /// <summary>
    /// Intermediate section. Its three members are each a nullable double paired with an XmlIgnore
    /// Specified flag, which XmlSerializer consults to decide whether to write the element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufProduction_elec_enrDonnee_intermediaire
    {
        private System.Nullable<double> taux_autoproductionField;
        private bool taux_autoproductionFieldSpecified;
        private System.Nullable<double> production_pvField;
        private bool production_pvFieldSpecified;
        private System.Nullable<double> conso_elec_acField;
        private bool conso_elec_acFieldSpecified;

        public dpeLogement_neufProduction_elec_enrDonnee_intermediaire() { }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> taux_autoproduction
        {
            get { return default(System.Nullable<double>); }
            set { }
        }

        /// <summary>
        /// Always true, so taux_autoproduction is written on every serialization. Because the
        /// getter returns null, it is written as a nil element. The same holds for
        /// production_pvSpecified and conso_elec_acSpecified below.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool taux_autoproductionSpecified
        {
            get { return true; }
            set { }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> production_pv
        {
            get { return default(System.Nullable<double>); }
            set { }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool production_pvSpecified
        {
            get { return true; }
            set { }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> conso_elec_ac
        {
            get { return default(System.Nullable<double>); }
            set { }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool conso_elec_acSpecified
        {
            get { return true; }
            set { }
        }
    }

    /// <summary>
    /// Type of each panneaux_pv entry in panneaux_pv_collection. Its members are a nullable double
    /// and a nullable int, each with its own Specified flag.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufProduction_elec_enrPanneaux_pv
    {
        private System.Nullable<double> surface_totale_capteursField;
        private bool surface_totale_capteursFieldSpecified;
        private System.Nullable<int> nombre_moduleField;
        private bool nombre_moduleFieldSpecified;

        public dpeLogement_neufProduction_elec_enrPanneaux_pv() { }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> surface_totale_capteurs
        {
            get { return default(System.Nullable<double>); }
            set { }
        }

        /// <summary>
        /// Returns true even though surface_totale_capteurs is always null, so each entry
        /// serializes this element as nil instead of dropping it.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_totale_capteursSpecified
        {
            get { return true; }
            set { }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> nombre_module
        {
            get { return default(System.Nullable<int>); }
            set { }
        }

        /// <summary>
        /// Same rule as for surface_totale_capteurs: nombre_module is always emitted, as a nil
        /// element.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_moduleSpecified
        {
            get { return true; }
            set { }
        }
    }
}
