using System.Xml.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The DPE 2020 texts named by a key (read by the costing and aid lists).
    /// There is no text table: a key stands for its text, and a caption given as
    /// "key$default text" gives its default text.
    /// </summary>
    public static class Variables_DPE2020
    {
        public static string Get_Traduction(string cle_et_texte)
        {
            int i = cle_et_texte.IndexOf('$');
            return i < 0 ? cle_et_texte : cle_et_texte.Substring(i + 1);
        }

        public static string Get_ValueFromCle(string cle) => cle;

        /// <summary>The label of a component of a costing, by its code.</summary>
        public static string GetValeurFromClef(string clef) => clef;
    }

    /// <summary>
    /// The costing's recommendations of works (RecoERE): its XML's schema (read by
    /// Mdl_C_Detail_Chiffrage and Mdl_C_Detail_Aides). Its namespace is the costing's own
    /// (C_DPE2020_Detail_Chiffrage.Get_List_composant), the schema's name and version joined.
    /// </summary>
    public class C_RecoERE
    {
        public static class Variables_Recommandations_ERE
        {
            public const string NomSchema = "urn:fr:ademe:names:dpe:arrete_3_cl_23";
            public const string Version = "v8_20211001";

            /// <summary>The root element.</summary>
            public const string SchemaBalise = "RecoERE";

            public static XNamespace ReturnXnamespaceNomSchemaAndVersion() => NomSchema + "_" + Version;
        }
    }
}
