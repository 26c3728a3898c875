/*
 * Defines three XML-mapped data classes for a plancher_haut element. The outer class pairs one
 * input-data object with one intermediate-data object, and XmlSerializer turns each public
 * property into a child element of the same name. No class computes or validates anything, and the
 * setters store values unchanged. Optional numbers are nullable and paired with an XmlIgnore'd
 * Specified flag. A caller who assigns such a value must also set its flag to true, or the element
 * is left out when written.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using System.Xml.Serialization;


namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// Holds the input values of one plancher_haut record. The seven non-nullable members (ints,
    /// doubles and a bool) are always written, falling back to 0 or false when never assigned. The
    /// five nullable numbers are written only when their Specified flag is true.
    /// </summary>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]
    [DebuggerStepThrough()]
    public class dpeLogement_neufEnveloppePlancher_hautDonnee_entree
    {

        private string descriptionField;

        private string referenceField;

        private double? surface_aiuField;

        /// <summary>
        /// Starts false, so a new object omits surface_aiu on write even after a value is assigned,
        /// until surface_aiuSpecified is set.
        /// </summary>
        private bool surface_aiuFieldSpecified;

        private double? surface_aueField;

        private bool surface_aueFieldSpecified;

        private int? enum_cfg_isolation_lnc_idField;

        private bool enum_cfg_isolation_lnc_idFieldSpecified;

        private int enum_type_adjacence_idField;

        private double surface_paroi_opaqueField;

        /// <summary>
        /// paroi_lourde and surface_paroi_lourde are stored independently; nothing here ties the
        /// area to the flag.
        /// </summary>
        private bool paroi_lourdeField;

        private double surface_paroi_lourdeField;

        private int enum_type_plancher_haut_idField;

        private int enum_type_isolation_idField;

        private double? resistance_isolationField;

        private bool resistance_isolationFieldSpecified;

        private double? epaisseur_isolationField;

        private bool epaisseur_isolationFieldSpecified;

        private int enum_methode_saisie_u_idField;

        /// <summary>
        /// IsNullable on a string means a null description is written as an element marked
        /// xsi:nil="true" rather than dropped, so the element always appears in output.
        /// </summary>
        [XmlElement(IsNullable = true)]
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

        [XmlElement(IsNullable = true)]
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

        /// <summary>
        /// If surface_aiuSpecified is true and the value is null, the element is written with
        /// xsi:nil="true". On read, an element that is present, nil or not, sets the flag to true;
        /// an absent element leaves the value null and the flag false.
        /// </summary>
        [XmlElement(IsNullable = true)]
        public double? surface_aiu
        {
            get
            {
                return this.surface_aiuField;
            }
            set
            {
                this.surface_aiuField = value;
            }
        }

        /// <summary>
        /// XmlIgnore keeps the flag itself out of the XML. XmlSerializer finds it by the property
        /// name plus Specified, so renaming either member breaks the pairing.
        /// </summary>
        [XmlIgnore]
        public bool surface_aiuSpecified
        {
            get
            {
                return this.surface_aiuFieldSpecified;
            }
            set
            {
                this.surface_aiuFieldSpecified = value;
            }
        }

        [XmlElement(IsNullable = true)]
        public double? surface_aue
        {
            get
            {
                return this.surface_aueField;
            }
            set
            {
                this.surface_aueField = value;
            }
        }

        [XmlIgnore]
        public bool surface_aueSpecified
        {
            get
            {
                return this.surface_aueFieldSpecified;
            }
            set
            {
                this.surface_aueFieldSpecified = value;
            }
        }

        [XmlElement(IsNullable = true)]
        public int? enum_cfg_isolation_lnc_id
        {
            get
            {
                return this.enum_cfg_isolation_lnc_idField;
            }
            set
            {
                this.enum_cfg_isolation_lnc_idField = value;
            }
        }

        [XmlIgnore]
        public bool enum_cfg_isolation_lnc_idSpecified
        {
            get
            {
                return this.enum_cfg_isolation_lnc_idFieldSpecified;
            }
            set
            {
                this.enum_cfg_isolation_lnc_idFieldSpecified = value;
            }
        }

        /// <summary>
        /// A plain int with no Specified partner. If the element is missing on read the value stays
        /// 0, which cannot be told apart from an explicit 0.
        /// </summary>
        public int enum_type_adjacence_id
        {
            get
            {
                return this.enum_type_adjacence_idField;
            }
            set
            {
                this.enum_type_adjacence_idField = value;
            }
        }

        public double surface_paroi_opaque
        {
            get
            {
                return this.surface_paroi_opaqueField;
            }
            set
            {
                this.surface_paroi_opaqueField = value;
            }
        }

        public bool paroi_lourde
        {
            get
            {
                return this.paroi_lourdeField;
            }
            set
            {
                this.paroi_lourdeField = value;
            }
        }

        public double surface_paroi_lourde
        {
            get
            {
                return this.surface_paroi_lourdeField;
            }
            set
            {
                this.surface_paroi_lourdeField = value;
            }
        }

        public int enum_type_plancher_haut_id
        {
            get
            {
                return this.enum_type_plancher_haut_idField;
            }
            set
            {
                this.enum_type_plancher_haut_idField = value;
            }
        }

        public int enum_type_isolation_id
        {
            get
            {
                return this.enum_type_isolation_idField;
            }
            set
            {
                this.enum_type_isolation_idField = value;
            }
        }

        /// <summary>
        /// Same pattern as surface_aiu: for example, setting resistance_isolation to 2.5 without
        /// setting resistance_isolationSpecified writes no resistance_isolation element at all.
        /// </summary>
        [XmlElement(IsNullable = true)]
        public double? resistance_isolation
        {
            get
            {
                return this.resistance_isolationField;
            }
            set
            {
                this.resistance_isolationField = value;
            }
        }

        [XmlIgnore]
        public bool resistance_isolationSpecified
        {
            get
            {
                return this.resistance_isolationFieldSpecified;
            }
            set
            {
                this.resistance_isolationFieldSpecified = value;
            }
        }

        /// <summary>
        /// Independent of resistance_isolation; both, either or neither may be present.
        /// </summary>
        [XmlElement(IsNullable = true)]
        public double? epaisseur_isolation
        {
            get
            {
                return this.epaisseur_isolationField;
            }
            set
            {
                this.epaisseur_isolationField = value;
            }
        }

        [XmlIgnore]
        public bool epaisseur_isolationSpecified
        {
            get
            {
                return this.epaisseur_isolationFieldSpecified;
            }
            set
            {
                this.epaisseur_isolationFieldSpecified = value;
            }
        }

        /// <summary>
        /// Written unconditionally like the other plain ints, with no check on which values the id
        /// may take.
        /// </summary>
        public int enum_methode_saisie_u_id
        {
            get
            {
                return this.enum_methode_saisie_u_idField;
            }
            set
            {
                this.enum_methode_saisie_u_idField = value;
            }
        }
    }

    /// <summary>
    /// Intermediate values for the same record. b and uph are plain doubles written in every
    /// output, while uph0 is optional under the same Specified rule as the input class.
    /// </summary>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]
    [DebuggerStepThrough()]
    public class dpeLogement_neufEnveloppePlancher_hautDonnee_intermediaire
    {

        private double bField;

        private double uphField;

        private double? uph0Field;

        private bool uph0FieldSpecified;

        public double b
        {
            get
            {
                return this.bField;
            }
            set
            {
                this.bField = value;
            }
        }

        public double uph
        {
            get
            {
                return this.uphField;
            }
            set
            {
                this.uphField = value;
            }
        }

        [XmlElement(IsNullable = true)]
        public double? uph0
        {
            get
            {
                return this.uph0Field;
            }
            set
            {
                this.uph0Field = value;
            }
        }

        /// <summary>
        /// Must be set to true together with uph0 for that value to reach the XML.
        /// </summary>
        [XmlIgnore]
        public bool uph0Specified
        {
            get
            {
                return this.uph0FieldSpecified;
            }
            set
            {
                this.uph0FieldSpecified = value;
            }
        }
    }

    /// <summary>
    /// Pairs one input object with one intermediate object. Either may be null, and XmlSerializer
    /// then omits that child element because neither property is marked IsNullable.
    /// </summary>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]
    [DebuggerStepThrough()]
    public class dpeLogement_neufEnveloppePlancher_haut
    {

        private dpeLogement_neufEnveloppePlancher_hautDonnee_entree donnee_entreeField;

        private dpeLogement_neufEnveloppePlancher_hautDonnee_intermediaire donnee_intermediaireField;

        public dpeLogement_neufEnveloppePlancher_hautDonnee_entree donnee_entree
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

        public dpeLogement_neufEnveloppePlancher_hautDonnee_intermediaire donnee_intermediaire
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
    }


}
