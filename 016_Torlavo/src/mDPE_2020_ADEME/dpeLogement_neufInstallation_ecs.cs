/*
 * Declares the XML shape of a record that groups a donnee_entree section, a donnee_intermediaire
 * section and a collection of generateur_ecs entries. Every getter returns null and every setter
 * discards its value, so none of the three elements is written when an instance is serialized.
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
    public class dpeLogement_neufInstallation_ecs
    {
        private dpeLogement_neufInstallation_ecsDonnee_entree donnee_entreeField;
        private dpeLogement_neufInstallation_ecsDonnee_intermediaire donnee_intermediaireField;
        private dpeLogement_neufInstallation_ecsGenerateur_ecs[] generateur_ecs_collectionField;

        public dpeLogement_neufInstallation_ecs() { }

        public dpeLogement_neufInstallation_ecsDonnee_entree donnee_entree
        {
            get { return default(dpeLogement_neufInstallation_ecsDonnee_entree); }
            set { }
        }

        public dpeLogement_neufInstallation_ecsDonnee_intermediaire donnee_intermediaire
        {
            get { return default(dpeLogement_neufInstallation_ecsDonnee_intermediaire); }
            set { }
        }

        /// <summary>
        /// XmlArrayItem makes this a wrapper element generateur_ecs_collection with one child named
        /// generateur_ecs per array entry. IsNullable = false means a null entry gets no nil child.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("generateur_ecs", IsNullable = false)]
        public dpeLogement_neufInstallation_ecsGenerateur_ecs[] generateur_ecs_collection
        {
            get { return default(dpeLogement_neufInstallation_ecsGenerateur_ecs[]); }
            set { }
        }
    }
}
