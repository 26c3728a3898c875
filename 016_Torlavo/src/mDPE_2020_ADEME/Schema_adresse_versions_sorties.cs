// Schema types of the DPE 2021 observatory XML that the generated classes of this folder name, with the values
// the callers use.
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <summary>Type of a BAN (Base Adresse Nationale) geocoding answer.</summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public enum t_adresseBan_type
    {
        housenumber,
        street,
        locality,
        municipality,
    }

    /// <summary>Versions of the DPE format (the texts of 007's C_DPE_Enum.enum_version_id).</summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public enum administratifEnum_version_id
    {
        [XmlEnum("1")] Item1,
        [XmlEnum("1.1")] Item11,
        [XmlEnum("2")] Item2,
        [XmlEnum("2.1")] Item21,
        [XmlEnum("2.2")] Item22,
        [XmlEnum("2.3")] Item23,
        [XmlEnum("2.4")] Item24,
        [XmlEnum("2.5")] Item25,
        [XmlEnum("2.6")] Item26,
    }

    /// <summary>Version of the DPE format that an audit rests on (same numbering).</summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public enum administratifEnum_version_dpe_id
    {
        [XmlEnum("1")] Item1,
        [XmlEnum("1.1")] Item11,
        [XmlEnum("2")] Item2,
        [XmlEnum("2.1")] Item21,
        [XmlEnum("2.2")] Item22,
        [XmlEnum("2.3")] Item23,
        [XmlEnum("2.4")] Item24,
        [XmlEnum("2.5")] Item25,
        [XmlEnum("2.6")] Item26,
    }

    /// <summary>Version of the audit format.</summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public enum administratifEnum_version_audit_id
    {
        [XmlEnum("1")] Item1,
        [XmlEnum("2")] Item2,
    }

    // The outputs (sortie) of an existing dwelling have the same content as those of a new one.
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementSortieSortie_par_energie : dpeLogement_neufSortieSortie_par_energie { }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementSortieConfort_ete : dpeLogement_neufSortieConfort_ete { }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementSortieQualite_isolation : dpeLogement_neufSortieQualite_isolation { }
}
