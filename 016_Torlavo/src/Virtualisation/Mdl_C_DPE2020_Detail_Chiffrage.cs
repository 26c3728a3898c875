/*
 * Turns a costing XML into grid rows and derives checks and per-step counts from those rows.
 * Get_List_composant is the central parser. It emits one row per component, carrying its prices
 * and technical values, then one row per work category, carrying a family label and an amount. The
 * type checks and the counting methods re-parse the XML through it on every call.
 * Mdl_C_Detail_Chiffrage.Get_liste reads a different source, the step amounts of a recommendation
 * XML. The counting path fills a caller-owned dictionary in place through
 * GetNombreTypeDeTravauxAutreParEtape and CompterTypeDeTravauxAutres, and SommeTypeDeTravauxAutre
 * and GetPourcentagetypeDeTravauxAutre then read that dictionary.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Serilog;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One costing row, either a component or a category. Component rows fill most fields, while
    /// category rows fill only Type, Designation and Total. All values are strings taken from XML
    /// text.
    /// </summary>
    public class C_DPE2020_Detail_Chiffrage
    {
        private string _Type;
        private string _Designation;
        private string _Prix;
        private string _PrixMax;
        private string _Quantite;
        private string _Coef;
        private string _Total;
        private string _TotalMax;
        private string _TypeTravaux;
        private string _SurfaceIsolant;
        private string _ResistanceIsolant;
        private string _Sw;
        private string _Uw;
        private string _NbFenetre;
        private string _SCOP;
        private string _COP;
        private string _VolumeStockage;
        private string _ClefComposant;
        private string _xmltxt;


        public C_DPE2020_Detail_Chiffrage()
        { }

        public string Type
        {
            get { return _Type; }
            set { _Type = value; }
        }

        public string Designation
        {
            get { return _Designation; }
            set { _Designation = value; }
        }

        public string Prix
        {
            get { return _Prix; }
            // Stores the value with dots turned into commas, so "12.50" is kept as "12,50".
            // Assigning null throws NullReferenceException here, because Replace is called on the
            // value.
            set { _Prix = value.Replace(".", ","); }
        }

        public string PrixMax
        {
            get { return _PrixMax; }
            // Same dot-to-comma rule as Prix. This is why the parser passes string.Empty rather
            // than null when PrixMax is absent.
            set { _PrixMax = value.Replace(".", ","); }
        }

        /// <summary>
        /// Falls back to Prix when PrixMax is "" or exactly "0". "0,00" is returned as is, and a
        /// PrixMax that was never set (null) is returned as null, since it matches neither test.
        /// </summary>
        public string PrixMax_PrixSiZero()
        {
            if (_PrixMax == "" || _PrixMax == "0")
                return this._Prix;
            else
                return this._PrixMax;
        }

        //Si le TotalMax est vide ou à zéro, on affiche le Total
        public string TotalMax_TotalSiZero()
        {
            // Same rule as PrixMax_PrixSiZero, applied to TotalMax and Total. Because TotalMax has
            // no setter conversion, only a literal "0" triggers the fallback.
            if (TotalMax == "" || TotalMax == "0")
                return this._Total;
            else
                return this._TotalMax;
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

        public string TotalMax
        {
            get { return _TotalMax; }
            set { _TotalMax = value; }
        }

        /// <summary>
        /// Holds the whole source XML. Get_List_composant sets it only on the first component row,
        /// and only when its flag asks for it.
        /// </summary>
        public string xmltxt
        {
            get { return _xmltxt; }
            set { _xmltxt = value; }
        }


        public string TypeTravaux
        {
            get { return _TypeTravaux; }
            set { _TypeTravaux = value; }
        }

        public string SurfaceIsolant
        {
            get { return _SurfaceIsolant; }
            set { _SurfaceIsolant = value; }
        }

        public string ResistanceIsolant
        {
            get { return _ResistanceIsolant; }
            set { _ResistanceIsolant = value; }
        }
        public string Sw
        {
            get { return _Sw; }
            set { _Sw = value; }
        }
        public string Uw
        {
            get { return _Uw; }
            set { _Uw = value; }
        }
        public string NbFenetre
        {
            get { return _NbFenetre; }
            set { _NbFenetre = value; }
        }

        public string SCOP
        {
            get { return _SCOP; }
            set { _SCOP = value; }
        }
        public string COP
        {
            get { return _COP; }
            set { _COP = value; }
        }
        public string VolumeStockage
        {
            get { return _VolumeStockage; }
            set { _VolumeStockage = value; }
        }

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        /// <summary>
        /// Returns the same five column definitions as C_DPE2020_Detail_Aides.List_columns_Aides,
        /// but without logging the count.
        /// </summary>
        public static List<C_Columns_Traduction> List_columns()
        {
            List<C_Columns_Traduction> list_Column = new List<C_Columns_Traduction>();
            try
            {
                
                C_Columns_Traduction Column = new C_Columns_Traduction
                {
                     Columntype = "_Designation",
                    ColumnFirstdefaultCaption = Variables_DPE2020.Get_Traduction("_Designation$Libellé"),
                    ColumnFirstdefaultwidth = (255).ToString(),
                    ColumnFirstdefaultvisible = true,
                    DefaultDisplayIndex = "1",
                    ColumnShowColumnMenu = true,
                    ColumnOptions = Enums.TeTetedefor.QuitterToutesLesColonnes
                };

                list_Column.Add(Column);

                Column = new C_Columns_Traduction()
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

                Column = new C_Columns_Traduction()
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

                // P1 is a one-decimal .NET percent format, so if applied, 0.055 would show as 5.5
                // %.
                Column = new C_Columns_Traduction()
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

                // C0 is a no-decimal .NET currency format.
                Column = new C_Columns_Traduction()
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
            catch (Exception e)
            {
                
            }

            // Any exception is swallowed, so the caller may receive fewer than five columns.
            return list_Column;
        }

        /// <summary>
        /// Retourne la liste des Composant contenues dans le chiffrage
        /// </summary>
        /// <param name="Txt_Chiffrage_XML"></param>
        /// <param name="_xmltxtConserve"></param>
        /// <returns></returns>

        public static List<C_DPE2020_Detail_Chiffrage> Get_List_composant(string Txt_Chiffrage_XML, bool _xmltxtConserve)
        {
            // Null or empty input yields null rather than an empty list. Callers that run LINQ or
            // ATypeTravauxManquant on the result receive that null.
            if (string.IsNullOrEmpty(Txt_Chiffrage_XML))
                return null;

            List<C_DPE2020_Detail_Chiffrage> list_Composant = new List<C_DPE2020_Detail_Chiffrage>();

            list_Composant.Clear();

            try
            {
                //Chargement des composants
                XNamespace aw = "urn:fr:ademe:names:dpe:arrete_3_cl_23_v8_20211001";
                // The namespace used here is a fixed constant, unlike Get_liste, which asks the
                // recommendation schema for it. Parse errors fall into the catch and return the
                // empty list.
                XDocument xdoc = XDocument.Parse(Txt_Chiffrage_XML);

                // Requires Chiffrage/ListeComposants. If it is missing, .Elements is called on
                // null, the resulting exception is swallowed, and neither components nor
                // categories are returned.
                var Recochiffe_collection =
                    (from carac in xdoc.Element(aw + "Chiffrage")
                             .Element(aw + "ListeComposants").Elements(aw + "Composant")

                     select carac).ToList();


                // Components are added first and categories after them, so any component row comes
                // before any category row.
                foreach (XElement objXelement in Recochiffe_collection)
                {
                    // The explicit string cast of a null XElement gives null, so a missing Type
                    // element leaves Type null instead of throwing.
                    string type = (string)objXelement.Descendants(aw + "Type").FirstOrDefault();
                    // The Code attribute is read without namespace. A missing attribute gives
                    // null, which becomes both ClefComposant and the key passed to
                    // GetValeurFromClef.
                    string code = (string)objXelement.Attribute("Code");

                    // Prix, Coef and Total use First with no guard, so a component missing any of
                    // them throws and ends the whole parse; earlier components stay in the list
                    // and no categories are read. Optional fields check for a direct child with
                    // Any, fall back to string.Empty, and then take the value from the first
                    // matching descendant.
                    C_DPE2020_Detail_Chiffrage com = new C_DPE2020_Detail_Chiffrage
                    {
                        Type = type,
                        Designation = Variables_DPE2020.GetValeurFromClef(code),
                        Prix = objXelement.Descendants(aw + "Prix").First(node => node.Value != null).Value,
                        PrixMax = objXelement.Elements(aw + "PrixMax").Any(node => node.Value != null) ? objXelement.Descendants(aw + "PrixMax").First(node => node.Value != null).Value: String.Empty,
                        Quantite = objXelement.Elements(aw + "Quantite").Any(node => node.Value != null) ? objXelement.Descendants(aw + "Quantite").First(node => node.Value != null).Value : string.Empty,
                        Coef = objXelement.Descendants(aw + "Coef").First(node => node.Value != null).Value,
                        Total = objXelement.Descendants(aw + "Total").First(node => node.Value != null).Value,
                        TotalMax = objXelement.Elements(aw + "TotalMax").Any(node => node.Value != null) ? objXelement.Descendants(aw + "TotalMax").First(node => node.Value != null).Value: string.Empty,
                        TypeTravaux = objXelement.Elements(aw + "TypeTravaux").Any(node => node.Value != null) ? objXelement.Descendants(aw + "TypeTravaux").First(node => node.Value != null).Value : string.Empty,
                        SurfaceIsolant = objXelement.Elements(aw + "SurfaceIsolant").Any(node => node.Value != null) ? objXelement.Descendants(aw + "SurfaceIsolant").First(node => node.Value != null).Value : string.Empty,
                        ResistanceIsolant = objXelement.Elements(aw + "ResistanceIsolant").Any(node => node.Value != null) ? objXelement.Descendants(aw + "ResistanceIsolant").First(node => node.Value != null).Value : string.Empty,
                        Sw = objXelement.Elements(aw + "Sw").Any(node => node.Value != null) ? objXelement.Descendants(aw + "Sw").First(node => node.Value != null).Value : string.Empty,
                        Uw = objXelement.Elements(aw + "Uw").Any(node => node.Value != null) ? objXelement.Descendants(aw + "Uw").First(node => node.Value != null).Value : string.Empty,
                        NbFenetre = objXelement.Elements(aw + "NbFenetre").Any(node => node.Value != null) ? objXelement.Descendants(aw + "NbFenetre").First(node => node.Value != null).Value : string.Empty,
                        SCOP = objXelement.Elements(aw + "SCOP").Any(node => node.Value != null) ? objXelement.Descendants(aw + "SCOP").First(node => node.Value != null).Value : string.Empty,
                        COP = objXelement.Elements(aw + "COP").Any(node => node.Value != null) ? objXelement.Descendants(aw + "COP").First(node => node.Value != null).Value : string.Empty,
                        VolumeStockage = objXelement.Elements(aw + "VolumeStockage").Any(node => node.Value != null) ? objXelement.Descendants(aw + "VolumeStockage").First(node => node.Value != null).Value : string.Empty,
                        ClefComposant = code
                    };

                    list_Composant.Add(com);
                }

                // The XML is attached only to the first component, so callers that need it read
                // list[0]. When there are no components, it is not kept anywhere.
                if (_xmltxtConserve && list_Composant.Count > 0)
                    list_Composant[0].xmltxt = Txt_Chiffrage_XML;

                //Chargement des lots e travaux
                var travaux_collection =
                       (from carac in xdoc.Element(aw + "Chiffrage")
                           .Element(aw + "TravauxMontantsCategories").Elements(aw + "Categorie")

                        select carac).ToList();

                // One row per Categorie under TravauxMontantsCategories. If that element is
                // missing, the exception is swallowed and only the component rows are returned.
                foreach (XElement objXelement in travaux_collection)
                {
                    string type = "";

                    // Famille values "1" to "8" each select a label key. Any other value, and a
                    // missing attribute (a null switch value), fall to the default label.
                    switch ((string)objXelement.Attribute("Famille"))
                    {
                        case "1":
                            type = Variables_DPE2020.Get_ValueFromCle("LOT_ISOLEMENT");
                            break;
                         
                        case "2":
                            type = Variables_DPE2020.Get_ValueFromCle("LOT_PORTE_FENETREX");
                            break;
                         
                        case "3":
                            type = Variables_DPE2020.Get_ValueFromCle("LOT_MODERNISATION_EQUIPEMENTS");
                            break;
                         case "4":
                            type = Variables_DPE2020.Get_ValueFromCle("LOT_VENTILIOX");
                            break;
                         
                        case "5":
                            type = Variables_DPE2020.Get_ValueFromCle("LOT_PAROIS_OPAQUES");
                            break;
                         
                        case "6":
                            type = Variables_DPE2020.Get_ValueFromCle("LOT_SOLAIRE");
                            break;

                         case "7":
                            type = Variables_DPE2020.Get_ValueFromCle("LOT_JENE_SAIS_PASteX");
                            break;
                          
                         case "8":
                            type = Variables_DPE2020.Get_ValueFromCle("LOT_DIVERS_ISOLEMENT");
                            break;

                        // Also reached for values such as " 1" or "01", since only the exact
                        // strings "1" to "8" match.
                        default:
                            type = Variables_DPE2020.Get_ValueFromCle("Type_inconnu");
                            break;
                    }


                    // NomCategorie and Montant are required here, and a missing one stops the
                    // parse at this category. The parser has already decoded real XML entities, so
                    // the Replace only changes literal "&apos;" text. Montant goes the opposite
                    // way to Prix, with commas becoming dots: "1234,5" is stored as "1234.5".
                    C_DPE2020_Detail_Chiffrage com = new C_DPE2020_Detail_Chiffrage
                    {
                        Type = type,

                        Designation = objXelement.Descendants(aw + "NomCategorie").First(node => node.Value != null).Value.Replace("&apos;", "’"),
                        Total = objXelement.Descendants(aw + "Montant").First(node => node.Value != null).Value.Replace(",",".")
                    };

                    // Category rows carry no ClefComposant or TypeTravaux, so the missing-type
                    // queries below never select them unless a family label equals the lots-table
                    // title.
                    list_Composant.Add(com);

                }

            }
            catch (Exception ex)
            {

            }

            // Also reached after a swallowed exception, holding whatever rows were built before
            // it.
            return list_Composant;
        }

        /// <summary>
        /// Vérifie si un type de travaux est manquant
        /// </summary>
        /// <param name="Txt_Chiffrage_XML"></param>
        /// <returns></returns>
        public static bool ATypeTravauxManquantWithXML(string Txt_Chiffrage_XML, bool _xmltxtConserve)
        {
            // Passes the caller's flag through, so the first row may carry the XML. A null or
            // empty string reaches ATypeTravauxManquant as a null list.
            IList<C_DPE2020_Detail_Chiffrage> list_Chiffrage = C_DPE2020_Detail_Chiffrage.Get_List_composant(Txt_Chiffrage_XML, _xmltxtConserve);
            return Mdl_C_Detail_Chiffrage.ATypeTravauxManquant(list_Chiffrage);
        }

        public static bool IsTypeTravauxManquant(string RecoERECoutX_XML)
        {
            // Same as ATypeTravauxManquantWithXML, except the XML is never kept on the rows.
            List<C_DPE2020_Detail_Chiffrage> listElementChiffrage = C_DPE2020_Detail_Chiffrage.Get_List_composant(RecoERECoutX_XML, false);
            // 20240913 #302953
            bool ManqueTypeTravaux = Mdl_C_Detail_Chiffrage.ATypeTravauxManquant(listElementChiffrage);
            return ManqueTypeTravaux;
        }

    }

    /// <summary>
    /// Modele de la table Travaux Chiffrage de RenoCoutx
    /// </summary>
    public partial class Mdl_C_Detail_Chiffrage
    {
        public Mdl_C_Detail_Chiffrage()
        {
        }

        /// <summary>
        /// Retourne la liste des lots de Travaux contenus dans le RecoEre mappé sur un objet Lot de Travaux
        /// </summary>
        /// <param name="Data_XML"></param>
        /// <returns></returns>
        public static List<C_DPE2020_Detail_Chiffrage> Get_liste(string Data_XML)
        {
            // Returned even after a failure, so callers get an empty or partial list, never null.
            List<C_DPE2020_Detail_Chiffrage> list_Chiffrage = new List<C_DPE2020_Detail_Chiffrage>();

            try
            {
                // The namespace and root name come from C_RecoERE.Variables_Recommandations_ERE,
                // the same source the aid parser uses.
                XNamespace aw = C_RecoERE.Variables_Recommandations_ERE.ReturnXnamespaceNomSchemaAndVersion();
                XDocument xdoc = XDocument.Parse(Data_XML);

                // As in the aid parser, "Proposition" is looked up in the same namespace as its
                // parent and children.
                var Recochiffe_collection =
                    (from carac in xdoc.Element(aw + C_RecoERE.Variables_Recommandations_ERE.SchemaBalise)
                            .Element(aw + "Proposition")
                            .Element(aw + "DescriptifTravauxPropose")
                            .Element(aw + "ListeMontantEtapes")
                            .Element(aw + "TravauxMontantsEtapes").Elements(aw + "ChiffrageEtape")

                     select carac).ToList();


                // Each ChiffrageEtape maps Type to Type, TypeTravaux to Designation and Montant to
                // Total, with no decimal conversion because Total has no setter rule. A missing
                // child throws and ends the loop.
                foreach (XElement objXelement in Recochiffe_collection)
                {
                    C_DPE2020_Detail_Chiffrage chiffrage = new C_DPE2020_Detail_Chiffrage
                    {
                        Type = (objXelement.Descendants(aw + "Type").First(node => node.Value != null).Value),
                        Designation = objXelement.Descendants(aw + "TypeTravaux").First(node => node.Value != null).Value,
                        Total = objXelement.Descendants(aw + "Montant").First(node => node.Value != null).Value
                    };

                    list_Chiffrage.Add(chiffrage);
                }




            }
            catch (Exception ex)
            {
            }

            // Logs the number of steps read, including after an early stop.
            Log.Debug("nombre de chiffrages Travaux contenues dans la liste des chiffrages = " +
                        list_Chiffrage.Count);

            return list_Chiffrage;
        }

        #region Pourcentage Type de travaux Autre DPE/ATTES
        /// <summary>
        /// Récupèration de la chaine de caractère XML composant et retourne la clef du composant dont le TypeTravaux est manquant
        /// </summary>
        /// <param name="xml"></param>
        /// <returns></returns>
        public static string GetComposantTypetravauxManquant(string xml, string listeComposantManquant)
        {
            // A null or empty xml makes Get_List_composant return null, so this method expects
            // non-empty XML.
            List<C_DPE2020_Detail_Chiffrage> listChiffrage = C_DPE2020_Detail_Chiffrage.Get_List_composant(xml, false);

            // Keeps rows whose Type equals the lots-table title label and whose TypeTravaux is
            // null or empty. The label is looked up again for each row.
            var lotsIncomplet = from lot in listChiffrage
                                where lot.Type == Variables_DPE2020.Get_ValueFromCle("rcBRG16_TITRE_TABLEAU_LES_LOTS_DE_TRAVAUX")
                                      && string.IsNullOrEmpty(lot.TypeTravaux)
                                select lot;

            // Appends each key to the incoming text with "-" between entries. For example, "" with
            // keys A and B gives "A-B", while "K" with the same keys gives "K-A-B".
            foreach (var lotTravaux in lotsIncomplet)
            {
                // Type Travaux manquant

                //#310058 : Avant la correction si plusieurs type de travaux étaient manquant le seul affiché était le dernier manquant
                if (! string.IsNullOrWhiteSpace(listeComposantManquant))
                    listeComposantManquant += "-";

                // A null ClefComposant appends nothing, because string concatenation treats null
                // as empty.
                listeComposantManquant += lotTravaux.ClefComposant;
            }

            // The returned string starts with the caller's original text, so repeated calls keep
            // accumulating keys.
            return listeComposantManquant;
        }

        /// <summary>
        /// Récupèration de la chaine de caractère XML composant et retourne un dictionnaire des comptes pour chaque étape du type de travaux autre
        /// </summary>
        /// <param name="xml"></param>
        /// <returns></returns>
        public static Dictionary<string, int> GetNombreTypeDeTravauxAutreParEtape(string xml, Dictionary<string, int> typeDeTravauxDictionnaire)
        {
            // Re-parses the XML and does not keep it. The caller's dictionary is updated in place
            // and the same instance is returned.
            List<C_DPE2020_Detail_Chiffrage> listChiffrage = C_DPE2020_Detail_Chiffrage.Get_List_composant(xml, false);

            // Same selection as in GetComposantTypetravauxManquant: rows with the lots-table title
            // as Type and an empty TypeTravaux.
            var lotsIncomplets = from lot in listChiffrage
                                 where lot.Type == Variables_DPE2020.Get_ValueFromCle("rcBRG16_TITRE_TABLEAU_LES_LOTS_DE_TRAVAUX")
                                       && string.IsNullOrEmpty(lot.TypeTravaux)
                                 select lot;

            foreach (var lotTravaux in lotsIncomplets)
            {
                 

                    // Each dictionary key "0" to "11" is paired with the menu key whose suffix is
                    // the number plus one. CompterTypeDeTravauxAutres then uses that menu key name
                    // to index the dictionary, so the name must also exist as a key once a row
                    // matches.
                    foreach (KeyValuePair<string, int> item in typeDeTravauxDictionnaire)
                    {
                        switch (item.Key)
                        {
                            case "0"://rcB16_MenuCodeLot01
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot01");
                                break;
                            case "1"://rcB16_MenuCodeLot02
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot02");
                                break;
                            case "2"://rcB16_MenuCodeLot03
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot03");
                                break;
                            case "3"://rcB16_MenuCodeLot04
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot04");
                                break;
                            case "4"://rcB16_MenuCodeLot05
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot05");
                                break;
                            case "5"://rcB16_MenuCodeLot06
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot06");
                                break;
                            case "6"://rcB16_MenuCodeLot07
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot07");
                                break;
                            case "7"://rcB16_MenuCodeLot08
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot08");
                                break;
                            case "8"://rcB16_MenuCodeLot09
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot09");
                                break;
                            case "9"://rcB16_MenuCodeLot10
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot10");
                                break;
                            case "10"://rcB16_MenuCodeLot11
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot11");
                                break;
                            case "11"://rcB16_MenuCodeLot12
                                typeDeTravauxDictionnaire = CompterTypeDeTravauxAutres(typeDeTravauxDictionnaire, lotTravaux, "rcB16_MenuCodeLot12");
                                break;


                            // Keys outside "0" to "11" are ignored.
                            default:
                                break;
                        }
                    }
                
            }

            return typeDeTravauxDictionnaire;

        }

        /// <summary>
        /// Si le lot de travaux correspond au nature passé en parametres, incrémente le pourcentage sinon retourne la liste en l'état
        /// </summary>
        /// <param name="typeDeTravauxDictionnaire"></param>
        /// <param name="chiffrage"></param>
        /// <param name="lotTravaux"></param>
        /// <returns></returns>
        private static Dictionary<string, int> CompterTypeDeTravauxAutres(Dictionary<string, int> typeDeTravauxDictionnaire,
                                                                                        C_DPE2020_Detail_Chiffrage chiffrage,
                                                                                        string lotTravaux)
        {
            // Acts only when the row's ClefComposant equals the given menu key name. Every other
            // row leaves the dictionary untouched.
            if (chiffrage.ClefComposant == lotTravaux)
            {
                // Rows with no TypeTravaux, or with the label for the unknown value, are not
                // counted.
                if (string.IsNullOrEmpty(chiffrage.TypeTravaux))
                {
                    return typeDeTravauxDictionnaire;

                }
                if (chiffrage.TypeTravaux.Equals(Variables_DPE2020.Get_ValueFromCle("rcBRG7_Inconnu")))
                {
                    return typeDeTravauxDictionnaire;
                }

                // An entry of -1 is never changed by this method. Indexing throws
                // KeyNotFoundException if lotTravaux is not a key.
                if (typeDeTravauxDictionnaire[lotTravaux] == -1)
                {
                    return typeDeTravauxDictionnaire;
                }

                // Both branches add one to a zero entry. Other values are incremented, so 2
                // becomes 3 and -2 becomes -1.
                if (typeDeTravauxDictionnaire[lotTravaux] == 0)
                {
                    typeDeTravauxDictionnaire[lotTravaux] = 1;
                }
                else
                {
                    typeDeTravauxDictionnaire[lotTravaux]++;
                }
            }
            // Returns the same dictionary instance it received, whether or not it changed.
            return typeDeTravauxDictionnaire;
        }

        /// <summary>
        /// Somme le contenu du dictionnaire
        /// </summary>
        /// <param name="typeDeTravauxDictionnaire"></param>
        /// <returns></returns>
        public static Dictionary<string, int> SommeTypeDeTravauxAutre(Dictionary<string, int> typeDeTravauxDictionnaire)
        {
            // Counts entries with a value above zero, so {A:2, B:0, C:-1} gives 1.
            int nombreDeClesDeTypeDeTravauxAutreNonNuls = typeDeTravauxDictionnaire.Count(lotTravaux => lotTravaux.Value > 0);

            // The count is only logged, and the dictionary is returned unchanged.
            Log.Debug("Compteur GetPourcentagetypeDeTravauxAutre =  " + nombreDeClesDeTypeDeTravauxAutreNonNuls);

            return typeDeTravauxDictionnaire;
        }

        /// <summary>
        /// Retourne le pourcentage de chaque étape type de travaux autre sur le nombre total des clés = 0 pour le numeroScenario renseigné en arguments
        /// </summary>
        /// <param name="typeDeTravauxDictionnaire"></param>
        /// <param name="numeroScenario"></param>
        /// <returns></returns>
        public static string GetPourcentagetypeDeTravauxAutre(ref Dictionary<string, int> typeDeTravauxDictionnaire, ref string numeroScenario, ref string messagePourcentageTypeDeTravauxAutres)
        {
            //Pourcentage par étapes
            string[] typesEtape = new []{ "EG", "A1", "A2", "A3", "A4", "A5", "A6", "A7", "A8", "A9", "A10", "A11", "A12" };
            // i follows the position of each entry, and past the thirteenth label the remaining
            // entries are skipped.
            int i = 0;
            // Positions follow the dictionary's enumeration order, so the label for each entry
            // depends on where it sits in that order, not on its key.
            foreach (KeyValuePair<string, int> lotTravaux in typeDeTravauxDictionnaire )
	        {
		         // Zero and negative entries still use up a label position.
		         if(lotTravaux.Value <= 0 )
                {
                    i++;
                    continue;
                }

                // Entries beyond the thirteenth position are skipped, but they still count in the
                // denominator below.
                if (i > typesEtape.Length -1)
                    continue;

                // The denominator is the number of positive entries. For entries {x:0, y:3, z:1},
                // x is skipped, then "(A1) 3/2 ;" and "(A2) 1/2 ;" are appended.
                messagePourcentageTypeDeTravauxAutres += $"({typesEtape[i]}) {lotTravaux.Value}/{typeDeTravauxDictionnaire.Count(lot => lot.Value > 0)} ;";
                i++;
	        }

            // The message is passed by ref, so the caller's variable already holds this text, and
            // the new parts follow whatever it held before.
            return messagePourcentageTypeDeTravauxAutres;
        }
        #endregion
    }




}
