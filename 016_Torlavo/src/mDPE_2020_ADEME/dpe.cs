/*
 * Maps the root "dpe" element, which has no namespace, for XmlSerializer: its properties become
 * child elements, wrapped collections and three attributes. Each property only stores and returns
 * its backing field, so the output depends entirely on what the caller sets. Any null property or
 * array is left out, except descriptif_travaux. Mdl_Classes_Analyse.ValiderSpecified_Class_fn
 * walks such instances by reflection to set their Specified flags before writing.
 */
namespace Torlavo.mDPE_2020_ADEME {
using System.Xml.Serialization;

/// <remarks/>
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
[System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
public class dpe {
    
    private administratif administratifField;
    
    /// <summary>
    /// Holds the single dwelling-type block, and XmlSerializer picks its element name from the
    /// runtime type: a logement writes &lt;logement&gt;, a dpeLogement_neuf writes
    /// &lt;logement_neuf&gt; and a dpeTertiaire writes &lt;tertiaire&gt;; any other type makes
    /// serialization fail. Because the property is declared as object, ValiderSpecified_Class_fn
    /// descends into it only when called with array_recurrsif true.
    /// </summary>
    private object itemField;
    
    private dpe_immeuble dpe_immeubleField;
    
    /// <summary>
    /// Each collection is written as a wrapper element named after its property, with one child per
    /// entry. For example, two entries give
    /// &lt;descriptif_enr_collection&gt;&lt;descriptif_enr/&gt;&lt;descriptif_enr/&gt;&lt;/descriptif_enr_collection&gt;,
    /// while an empty array gives an empty wrapper.
    /// </summary>
    private dpeDescriptif_enr[] descriptif_enr_collectionField;
    
    private dpeDescriptif_simplifie[] descriptif_simplifie_collectionField;
    
    private dpeFiche_technique[] fiche_technique_collectionField;
    
    private dpeJustificatif[] justificatif_collectionField;
    
    private dpeDescriptif_geste_entretien[] descriptif_geste_entretien_collectionField;
    
    /// <summary>
    /// Unlike the other elements, descriptif_travaux is nullable, so a null value is still written,
    /// as an empty element marked xsi:nil="true".
    /// </summary>
    private dpeDescriptif_travaux descriptif_travauxField;
    
    /// <summary>
    /// hashkey, id and version are written as attributes of &lt;dpe&gt; and dropped when null.
    /// </summary>
    private string hashkeyField;
    
    private string idField;
    
    private string versionField;
    
    /// <remarks/>
    public administratif administratif {
        get {
            return this.administratifField;
        }
        set {
            this.administratifField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlElementAttribute("logement", typeof(logement))]
    [System.Xml.Serialization.XmlElementAttribute("logement_neuf", typeof(dpeLogement_neuf))]
    [System.Xml.Serialization.XmlElementAttribute("tertiaire", typeof(dpeTertiaire))]
    public object Item {
        get {
            return this.itemField;
        }
        set {
            this.itemField = value;
        }
    }
    
    /// <remarks/>
    public dpe_immeuble dpe_immeuble {
        get {
            return this.dpe_immeubleField;
        }
        set {
            this.dpe_immeubleField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlArrayItemAttribute("descriptif_enr")]
    public dpeDescriptif_enr[] descriptif_enr_collection {
        get {
            return this.descriptif_enr_collectionField;
        }
        set {
            this.descriptif_enr_collectionField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlArrayItemAttribute("descriptif_simplifie", IsNullable=false)]
    public dpeDescriptif_simplifie[] descriptif_simplifie_collection {
        get {
            return this.descriptif_simplifie_collectionField;
        }
        set {
            this.descriptif_simplifie_collectionField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlArrayItemAttribute("fiche_technique")]
    public dpeFiche_technique[] fiche_technique_collection {
        get {
            return this.fiche_technique_collectionField;
        }
        set {
            this.fiche_technique_collectionField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlArrayItemAttribute("justificatif")]
    public dpeJustificatif[] justificatif_collection {
        get {
            return this.justificatif_collectionField;
        }
        set {
            this.justificatif_collectionField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlArrayItemAttribute("descriptif_geste_entretien")]
    public dpeDescriptif_geste_entretien[] descriptif_geste_entretien_collection {
        get {
            return this.descriptif_geste_entretien_collectionField;
        }
        set {
            this.descriptif_geste_entretien_collectionField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
    public dpeDescriptif_travaux descriptif_travaux {
        get {
            return this.descriptif_travauxField;
        }
        set {
            this.descriptif_travauxField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlAttributeAttribute()]
    public string hashkey {
        get {
            return this.hashkeyField;
        }
        set {
            this.hashkeyField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlAttributeAttribute()]
    public string id {
        get {
            return this.idField;
        }
        set {
            this.idField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlAttributeAttribute()]
    public string version {
        get {
            return this.versionField;
        }
        set {
            this.versionField = value;
        }
    }
}
}
