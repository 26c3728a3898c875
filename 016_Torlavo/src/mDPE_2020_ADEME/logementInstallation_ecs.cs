/*
 * Maps an XML element and its nested content onto objects for XmlSerializer.
 * logementInstallation_ecs groups an input block, an intermediate block and an array of
 * generateur_ecs items, and logementInstallation_ecsDonnee_entree carries the input values. Every
 * property here only copies to and from its field, so no checks, defaults or derived values happen
 * in this code. Optional numeric inputs pair a nullable value with an ignored bool flag.
 * XmlSerializer reads that flag to decide whether to write the element and sets it when the
 * element is read, so callers must set both the value and the flag for a value to appear in
 * output.
 */
using System.Xml.Serialization;

namespace Torlavo.mDPE_2020_ADEME
{
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementInstallation_ecs
    {

        /// <summary>
        /// Both block references start null. They have no IsNullable setting, so a null block is
        /// left out of the output instead of being written as a nil element.
        /// </summary>
        private logementInstallation_ecsDonnee_entree donnee_entreeField;

        private logementInstallation_ecsDonnee_intermediaire donnee_intermediaireField;

        private logementInstallation_ecsGenerateur_ecs[] generateur_ecs_collectionField;

        public logementInstallation_ecsDonnee_entree donnee_entree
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

        public logementInstallation_ecsDonnee_intermediaire donnee_intermediaire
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
        /// Serialized as a generateur_ecs_collection wrapper element that holds one generateur_ecs
        /// element per array entry. IsNullable false means a null entry inside the array produces
        /// no element at all.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("generateur_ecs", IsNullable = false)]
        public logementInstallation_ecsGenerateur_ecs[] generateur_ecs_collection
        {
            get
            {
                return this.generateur_ecs_collectionField;
            }
            set
            {
                this.generateur_ecs_collectionField = value;
            }
        }
    }

    /// <summary>
    /// Plain field holder for the input block. Its non-nullable int and double members are written
    /// every time and stay 0 when their element is missing on read, so a real 0 cannot be told
    /// apart from an absent value.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementInstallation_ecsDonnee_entree
    {

        private string descriptionField;

        private string referenceField;

        /// <summary>
        /// Integer codes are kept raw: nothing here checks them against a list of allowed values,
        /// so any int round-trips unchanged.
        /// </summary>
        private int enum_cfg_installation_ecs_idField;

        private int enum_type_installation_idField;

        private int enum_methode_calcul_conso_idField;

        /// <summary>
        /// Optional pair: the nullable field holds the number, and the matching Specified field
        /// below decides whether it is serialized at all.
        /// </summary>
        private double? ratio_virtualisationField;

        /// <summary>
        /// False by default. A freshly built object therefore omits ratio_virtualisation from the
        /// XML even after the value is assigned, until this flag is set true.
        /// </summary>
        private bool ratio_virtualisationFieldSpecified;

        private double? cle_repartition_ecsField;

        private bool cle_repartition_ecsFieldSpecified;

        /// <summary>
        /// Unlike the optional pairs, these doubles have no flag and no nullability, so they are
        /// always emitted. For example, if surface_habitable is absent on read it comes back as 0
        /// and is then written out as 0.
        /// </summary>
        private double surface_habitableField;

        private double nombre_logementField;

        private double rdimField;

        private int nombre_niveau_installation_ecsField;

        private double? fecs_saisiField;

        private bool fecs_saisiFieldSpecified;

        private int? tv_facteur_couverture_solaire_idField;

        private bool tv_facteur_couverture_solaire_idFieldSpecified;

        private int? enum_methode_saisie_fact_couv_sol_idField;

        private bool enum_methode_saisie_fact_couv_sol_idFieldSpecified;

        private int? enum_type_installation_solaire_idField;

        private bool enum_type_installation_solaire_idFieldSpecified;

        private int tv_rendement_distribution_ecs_idField;

        private int enum_bouclage_reseau_ecs_idField;

        private int? reseau_distribution_isoleField;

        private bool reseau_distribution_isoleFieldSpecified;

        private int enum_etat_composant_idField;

        /// <summary>
        /// IsNullable true makes a null description come out as an element marked xsi:nil rather
        /// than being dropped, so the element is always present.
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

        /// <summary>
        /// Without IsNullable, a null reference is simply omitted from the XML.
        /// </summary>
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

        public int enum_cfg_installation_ecs_id
        {
            get
            {
                return this.enum_cfg_installation_ecs_idField;
            }
            set
            {
                this.enum_cfg_installation_ecs_idField = value;
            }
        }

        public int enum_type_installation_id
        {
            get
            {
                return this.enum_type_installation_idField;
            }
            set
            {
                this.enum_type_installation_idField = value;
            }
        }

        public int enum_methode_calcul_conso_id
        {
            get
            {
                return this.enum_methode_calcul_conso_idField;
            }
            set
            {
                this.enum_methode_calcul_conso_idField = value;
            }
        }

        /// <summary>
        /// When ratio_virtualisationSpecified is true and the value is null, IsNullable writes an
        /// xsi:nil element. When the flag is false, nothing is written whatever the value.
        /// </summary>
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

        /// <summary>
        /// XmlIgnore stops the flag from becoming its own element. The serializer finds it by the
        /// name pattern of member name plus Specified, so both names must stay matched if either
        /// property is renamed.
        /// </summary>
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
        public double? cle_repartition_ecs
        {
            get
            {
                return this.cle_repartition_ecsField;
            }
            set
            {
                this.cle_repartition_ecsField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cle_repartition_ecsSpecified
        {
            get
            {
                return this.cle_repartition_ecsFieldSpecified;
            }
            set
            {
                this.cle_repartition_ecsFieldSpecified = value;
            }
        }

        public double surface_habitable
        {
            get
            {
                return this.surface_habitableField;
            }
            set
            {
                this.surface_habitableField = value;
            }
        }

        public double nombre_logement
        {
            get
            {
                return this.nombre_logementField;
            }
            set
            {
                this.nombre_logementField = value;
            }
        }

        public double rdim
        {
            get
            {
                return this.rdimField;
            }
            set
            {
                this.rdimField = value;
            }
        }

        public int nombre_niveau_installation_ecs
        {
            get
            {
                return this.nombre_niveau_installation_ecsField;
            }
            set
            {
                this.nombre_niveau_installation_ecsField = value;
            }
        }

        /// <summary>
        /// Same optional pattern as ratio_virtualisation: set fecs_saisiSpecified along with the
        /// value, or the element is not written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? fecs_saisi
        {
            get
            {
                return this.fecs_saisiField;
            }
            set
            {
                this.fecs_saisiField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fecs_saisiSpecified
        {
            get
            {
                return this.fecs_saisiFieldSpecified;
            }
            set
            {
                this.fecs_saisiFieldSpecified = value;
            }
        }

        /// <summary>
        /// Nullable int code paired with its own Specified flag. If the element is absent on read,
        /// the value stays null and the flag stays false.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? tv_facteur_couverture_solaire_id
        {
            get
            {
                return this.tv_facteur_couverture_solaire_idField;
            }
            set
            {
                this.tv_facteur_couverture_solaire_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_facteur_couverture_solaire_idSpecified
        {
            get
            {
                return this.tv_facteur_couverture_solaire_idFieldSpecified;
            }
            set
            {
                this.tv_facteur_couverture_solaire_idFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? enum_methode_saisie_fact_couv_sol_id
        {
            get
            {
                return this.enum_methode_saisie_fact_couv_sol_idField;
            }
            set
            {
                this.enum_methode_saisie_fact_couv_sol_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_methode_saisie_fact_couv_sol_idSpecified
        {
            get
            {
                return this.enum_methode_saisie_fact_couv_sol_idFieldSpecified;
            }
            set
            {
                this.enum_methode_saisie_fact_couv_sol_idFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? enum_type_installation_solaire_id
        {
            get
            {
                return this.enum_type_installation_solaire_idField;
            }
            set
            {
                this.enum_type_installation_solaire_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_installation_solaire_idSpecified
        {
            get
            {
                return this.enum_type_installation_solaire_idFieldSpecified;
            }
            set
            {
                this.enum_type_installation_solaire_idFieldSpecified = value;
            }
        }

        /// <summary>
        /// Required code with no flag: it is written every time and read as 0 when missing.
        /// </summary>
        public int tv_rendement_distribution_ecs_id
        {
            get
            {
                return this.tv_rendement_distribution_ecs_idField;
            }
            set
            {
                this.tv_rendement_distribution_ecs_idField = value;
            }
        }

        public int enum_bouclage_reseau_ecs_id
        {
            get
            {
                return this.enum_bouclage_reseau_ecs_idField;
            }
            set
            {
                this.enum_bouclage_reseau_ecs_idField = value;
            }
        }

        /// <summary>
        /// Held as a nullable int rather than a bool, so the XML carries an integer value. Its own
        /// Specified flag controls whether it appears.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? reseau_distribution_isole
        {
            get
            {
                return this.reseau_distribution_isoleField;
            }
            set
            {
                this.reseau_distribution_isoleField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool reseau_distribution_isoleSpecified
        {
            get
            {
                return this.reseau_distribution_isoleFieldSpecified;
            }
            set
            {
                this.reseau_distribution_isoleFieldSpecified = value;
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
}
