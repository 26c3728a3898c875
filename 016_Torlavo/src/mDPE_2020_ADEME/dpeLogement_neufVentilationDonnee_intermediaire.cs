/*
 * Declares the XML shape of a set of intermediate values. Two are nullable doubles with Specified
 * flags, and three are plain doubles that are always written. Every getter returns its type's
 * default and every setter discards its value, so serializing gives nil for the nullable members
 * and 0 for the others.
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
    public class dpeLogement_neufVentilationDonnee_intermediaire
    {
        private System.Nullable<double> pvent_moyField;
        private bool pvent_moyFieldSpecified;
        private System.Nullable<double> q4pa_convField;
        private bool q4pa_convFieldSpecified;
        private double conso_auxiliaire_ventilationField;
        private double hpermField;
        private double hventField;

        public dpeLogement_neufVentilationDonnee_intermediaire() { }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> pvent_moy
        {
            get { return default(System.Nullable<double>); }
            set { }
        }

        /// <summary>
        /// XmlSerializer asks this flag whether to write pvent_moy. Since it always returns true
        /// and the value is always null, the element appears with xsi:nil="true".
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pvent_moySpecified
        {
            get { return true; }
            set { }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> q4pa_conv
        {
            get { return default(System.Nullable<double>); }
            set { }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool q4pa_convSpecified
        {
            get { return true; }
            set { }
        }

        /// <summary>
        /// Having no Specified flag or IsNullable, this and hperm and hvent are always serialized,
        /// each as 0.
        /// </summary>
        public double conso_auxiliaire_ventilation
        {
            get { return default(double); }
            set { }
        }

        public double hperm
        {
            get { return default(double); }
            set { }
        }

        public double hvent
        {
            get { return default(double); }
            set { }
        }
    }
}
