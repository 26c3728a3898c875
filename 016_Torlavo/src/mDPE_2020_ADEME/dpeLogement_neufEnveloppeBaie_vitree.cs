/*
 * Holds one dpeLogement_neufEnveloppeBaie_vitree record as a pair of child objects: an input-data
 * block and an intermediate-data block. XmlSerializer maps each public property to a child element
 * with the same name.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using System.Xml.Serialization;


namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// AnonymousType = true keeps XmlSerializer from emitting this class as a named schema type. A
    /// property left null is omitted on write, because neither property is marked IsNullable.
    /// </summary>
    [Serializable()]
    [DebuggerStepThrough()]
    [XmlType(AnonymousType = true)]
    [DesignerCategory("code")]
    public class dpeLogement_neufEnveloppeBaie_vitree
    {

        private dpeLogement_neufEnveloppeBaie_vitreeDonnee_entree donnee_entreeField;

        private dpeLogement_neufEnveloppeBaie_vitreeDonnee_intermediaire donnee_intermediaireField;

        public dpeLogement_neufEnveloppeBaie_vitreeDonnee_entree donnee_entree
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

        public dpeLogement_neufEnveloppeBaie_vitreeDonnee_intermediaire donnee_intermediaire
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
