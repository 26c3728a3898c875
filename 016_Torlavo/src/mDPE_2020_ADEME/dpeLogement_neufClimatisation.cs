/*
 * Declares the XML serialization shape of a record with two parts: a donnee_entree section of
 * inputs and a donnee_intermediaire section of intermediate values. Each type is an anonymous XML
 * type, so XmlSerializer reaches it only through the element that contains it. Every property
 * getter returns its type's default (null, 0 or 0.0), and every setter discards its value. A value
 * assigned in code, or read from XML, therefore does not come back out of the object. Each
 * ...Specified flag always returns true, so XmlSerializer writes the matching element on every
 * serialization.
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
    public class dpeLogement_neufClimatisation
    {
        private dpeLogement_neufClimatisationDonnee_entree donnee_entreeField;
        private dpeLogement_neufClimatisationDonnee_intermediaire donnee_intermediaireField;

        public dpeLogement_neufClimatisation() { }

        /// <summary>
        /// This property has no IsNullable, and its getter returns null, so XmlSerializer leaves
        /// the donnee_entree element out of the output rather than writing a nil element. Code
        /// reading this property must handle null even right after assigning it.
        /// </summary>
        public dpeLogement_neufClimatisationDonnee_entree donnee_entree
        {
            get { return default(dpeLogement_neufClimatisationDonnee_entree); }
            set { }
        }

        /// <summary>
        /// Behaves the same as donnee_entree: the getter always returns null, so the
        /// donnee_intermediaire element is omitted when serializing.
        /// </summary>
        public dpeLogement_neufClimatisationDonnee_intermediaire donnee_intermediaire
        {
            get { return default(dpeLogement_neufClimatisationDonnee_intermediaire); }
            set { }
        }
    }

    /// <summary>
    /// Input section. Its string and nullable members carry IsNullable = true, so a null value is
    /// written as an element marked xsi:nil="true" instead of being dropped.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufClimatisationDonnee_entree
    {
        private string descriptionField;
        private string referenceField;
        private System.Nullable<double> surface_climField;
        private bool surface_climFieldSpecified;
        private int enum_type_generateur_fr_idField;
        private System.Nullable<int> enum_type_energie_idField;
        private bool enum_type_energie_idFieldSpecified;
        private System.Nullable<int> enum_methode_saisie_carac_sys_idField;
        private bool enum_methode_saisie_carac_sys_idFieldSpecified;
        private string ref_produit_frField;

        public dpeLogement_neufClimatisationDonnee_entree() { }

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
        /// With the getter returning null and IsNullable set, surface_clim is always serialized as
        /// a nil element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> surface_clim
        {
            get { return default(System.Nullable<double>); }
            set { }
        }

        /// <summary>
        /// XmlSerializer checks this flag before writing surface_clim and sets it while reading.
        /// The getter always returns true and the setter ignores the value, so the element is never
        /// suppressed.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_climSpecified
        {
            get { return true; }
            set { }
        }

        /// <summary>
        /// This is a plain int with no Specified flag and no IsNullable, so it is always written,
        /// and always as 0 given its getter.
        /// </summary>
        public int enum_type_generateur_fr_id
        {
            get { return default(int); }
            set { }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> enum_type_energie_id
        {
            get { return default(System.Nullable<int>); }
            set { }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_energie_idSpecified
        {
            get { return true; }
            set { }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> enum_methode_saisie_carac_sys_id
        {
            get { return default(System.Nullable<int>); }
            set { }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_methode_saisie_carac_sys_idSpecified
        {
            get { return true; }
            set { }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string ref_produit_fr
        {
            get { return default(string); }
            set { }
        }
    }

    /// <summary>
    /// Intermediate section. eer is nullable with a Specified flag. besoin_fr and conso_fr are
    /// plain doubles that are always written, as 0 because their getters return default.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class dpeLogement_neufClimatisationDonnee_intermediaire
    {
        private System.Nullable<double> eerField;
        private bool eerFieldSpecified;
        private double besoin_frField;
        private double conso_frField;

        public dpeLogement_neufClimatisationDonnee_intermediaire() { }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> eer
        {
            get { return default(System.Nullable<double>); }
            set { }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool eerSpecified
        {
            get { return true; }
            set { }
        }

        public double besoin_fr
        {
            get { return default(double); }
            set { }
        }

        public double conso_fr
        {
            get { return default(double); }
            set { }
        }
    }
}
