/*
 * Defines the aid row type and its grid columns, and parses aid entries from a recommendation XML
 * string into those rows. Every row value is kept as the raw text of the matching XML element,
 * with no numeric conversion. Get_liste takes its namespace and root element name from
 * C_RecoERE.Variables_Recommandations_ERE. It then builds one row per Aide element. Both static
 * methods catch every exception, log nothing for it, and return whatever list they had built by
 * then.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Torlavo.Fonction_Communes;
using Serilog;
using System.Windows.Forms;
 

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One aid line as shown in the grid; Get_liste fills Designation, Prix, Quantite, Coef and
    /// Total from the matching child elements of an Aide element.
    /// </summary>
    public class C_DPE2020_Detail_Aides
    {
        private string _Designation;
        private string _Prix;
        private string _Quantite;
        private string _Coef;
        private string _Total;
        private string _aidelocale;

        public C_DPE2020_Detail_Aides()
        { }

        public string Designation
        {
            get { return _Designation; }
            set { _Designation = value; }
        }

        public string Prix
        {
            get { return _Prix; }
            set { _Prix = value; }
        }

        public string Quantite
        {
            get { return _Quantite; }
            set { _Quantite = value; }
        }

        public string Coef
        {
            get { return _Coef; }
            set { _Coef = value; }
        }

        public string Total
        {
            get { return _Total; }
            set { _Total = value; }
        }

        public string aidelocale
        {
            get { return _aidelocale; }
            set { _aidelocale = value; }
        }

        /// <summary>
        /// Builds five column definitions in a fixed order, with display indices 1 to 5. Each
        /// Columntype value is a backing field name with its leading underscore. Captions come from
        /// Variables_DPE2020.Get_Traduction and widths are pixel counts passed as strings. Only the
        /// Designation column shows a column menu. The same five definitions appear in
        /// C_DPE2020_Detail_Chiffrage.List_columns.
        /// </summary>
        public static List<C_Columns_Traduction> List_columns_Aides()
        {
            List<C_Columns_Traduction> list_Column = new List<C_Columns_Traduction>();

            try
            {
                C_Columns_Traduction Column = new C_Columns_Traduction()
                {
                    Columntype = "_Designation",
                    ColumnFirstdefaultCaption = Variables_DPE2020.Get_Traduction("_Designation$Libellé"),
                    ColumnFirstdefaultwidth =  (255).ToString(),
                    ColumnFirstdefaultvisible = true,
                    DefaultDisplayIndex = "1",
                    ColumnShowColumnMenu = true,
                    ColumnOptions = Enums.TeTetedefor.QuitterToutesLesColonnes
                };

                list_Column.Add(Column);

                Column = new C_Columns_Traduction
                {
                    Columntype = "_Prix",
                    ColumnFirstdefaultCaption = Variables_DPE2020.Get_Traduction("_Prix$Coût unitaire"),
                    ColumnFirstdefaultwidth = (75).ToString(),
                    ColumnFirstdefaultvisible = true,
                    DefaultDisplayIndex = "2",
                    ColumnShowColumnMenu = false,
                    ColumnOptions = Enums.TeTetedefor.QuitterToutesLesColonnes
                };

                list_Column.Add(Column);

                Column = new C_Columns_Traduction
                {
                    Columntype = "_Quantite",
                    ColumnFirstdefaultCaption = Variables_DPE2020.Get_Traduction("_Quantite$Qté"),
                    ColumnFirstdefaultwidth = (45).ToString(),
                    ColumnFirstdefaultvisible = true,
                    DefaultDisplayIndex = "3",
                    ColumnShowColumnMenu = false,
                    ColumnOptions = Enums.TeTetedefor.QuitterToutesLesColonnes
                };

                list_Column.Add(Column);

                // P1 is the standard .NET percent format with one decimal, so if applied to a
                // numeric value, 0.055 would show as 5.5 %.
                Column = new C_Columns_Traduction
                {
                    Columntype = "_Coef",
                    ColumnFirstdefaultCaption = Variables_DPE2020.Get_Traduction("_Coef$P (%)"),
                    ColumnFirstdefaultwidth = (40).ToString(),
                    ColumnFirstdefaultvisible = true,
                    DefaultDisplayIndex = "4",
                    ColumnShowColumnMenu = false,
                    ColumnOptions = Enums.TeTetedefor.QuitterToutesLesColonnes,
                    ColumnStringFormat = "P1",
                    ColumnType = Enums.CaColumnDataTypes.System_DecimalEdit
                };

                list_Column.Add(Column);

                // C0 is the standard .NET currency format with no decimals, so if applied, 1234.6
                // would show as 1 235 in the current culture's currency style.
                Column = new C_Columns_Traduction
                {
                    Columntype = "_Total",
                    ColumnFirstdefaultCaption = Variables_DPE2020.Get_Traduction("_Total$Coût total estimé"),
                    ColumnFirstdefaultwidth = (70).ToString(), 
                    ColumnFirstdefaultvisible = true,
                    DefaultDisplayIndex = "5",
                    ColumnShowColumnMenu = false,
                    ColumnOptions = Enums.TeTetedefor.QuitterToutesLesColonnes,
                    ColumnStringFormat = "C0",
                    ColumnType = Enums.CaColumnDataTypes.System_CurrencyEdit
                };

                list_Column.Add(Column);
            }
            catch (Exception ex)
            {
            }

            // Runs after the catch as well, so the logged count reflects however many columns were
            // added before any failure.
            Log.Debug("nombre de Columns_Traduction contenues dans list_Column_Virt_Synthese = " + list_Column.Count);
            return list_Column;
        }
    }

    /// <summary>
    /// Modele de la table des aides de RenoCoutx
    /// </summary>
    public class Mdl_C_Detail_Aides
    {
        public Mdl_C_Detail_Aides()
        {
        }

        /// <summary>
        /// Retourne la liste des Aides contenues dans le RecoEre mappé sur un objet Aides
        /// </summary>
        /// <param name="Data_XML"></param>
        /// <returns></returns>
        public static List<C_DPE2020_Detail_Aides> Get_liste(string Data_XML)
        {
            // Created before the try so that the caller gets an empty or partly filled list, never
            // null, when parsing fails.
            List<C_DPE2020_Detail_Aides> list_Liste_Aides = new List<C_DPE2020_Detail_Aides>();
            try
            {
                XNamespace aw = C_RecoERE.Variables_Recommandations_ERE.ReturnXnamespaceNomSchemaAndVersion();
                // XDocument.Parse throws on null or malformed text, and the catch below then
                // leaves the list empty.
                XDocument xdoc = XDocument.Parse(Data_XML);

                // "Proposition" is looked up in the same namespace as its parent and children.
                var aide_collection =
                    (from carac in xdoc.Element(aw + C_RecoERE.Variables_Recommandations_ERE.SchemaBalise)
                            .Element(aw + "Proposition")
                            .Element(aw + "DescriptifTravauxPropose")
                            .Element(aw + "Aides").Elements(aw + "Aide")
                     select carac).ToList();

                // If any element on the path above is missing, Element returns null and the next
                // call throws NullReferenceException, so no aid is returned.
                foreach (XElement objXelement in aide_collection)
                {
                    // The node.Value != null test does not skip empty elements, because
                    // XElement.Value returns "" for them. First throws when an element is absent,
                    // which ends the loop and keeps only the aids already added. Designation gets
                    // a fixed bracketed suffix with a trailing space, so "Pompe" becomes "Pompe
                    // (SOLARIS) ".
                    C_DPE2020_Detail_Aides aide = new C_DPE2020_Detail_Aides
                    {
                        Coef = (objXelement.Descendants(aw + "Coef").First(node => node.Value != null).Value),
                        Designation = objXelement.Descendants(aw + "Designation").First(node => node.Value != null).Value + " (SOLARIS) ",
                        Prix = objXelement.Descendants(aw + "Prix").First(node => node.Value != null).Value,
                        Quantite = objXelement.Descendants(aw + "Quantite").First(node => node.Value != null).Value,
                        Total = objXelement.Descendants(aw + "Total").First(node => node.Value != null).Value
                    };

                    list_Liste_Aides.Add(aide);
                }

            }
            catch (Exception ex) { }

            // The count is logged whether parsing succeeded or stopped early, which makes a short
            // list visible in the log.
            Log.Debug("nombre de lignes contenues dans Get_liste_Aides = " + list_Liste_Aides.Count);

            return list_Liste_Aides;

        }

    }




}
