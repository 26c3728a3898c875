/*
 * Holds one costing line as strings, turns it into a one-line XML fragment, and supplies the grid
 * columns used to show such lines. Callers fill the string properties first and then assign xmltxt
 * with any value. The setter ignores that value and replaces each #placeholder# in the stored
 * template with the matching property, so every property must be set before that assignment. The
 * two max helpers feed that substitution and fall back to the plain price or total when the max is
 * "0".
 */
using System.Collections.Generic;

namespace Torlavo.Fonction_Communes
    {
    public class C_Detail_Chiffrage_Batiprix
        {
        #region Variables
        /// <summary>
        /// Every field starts as an empty string, so a property that is never set turns its
        /// placeholder into an empty cell instead of leaving the #token# in the XML.
        /// </summary>
        string _Type = "";
        string _Designation = "";
        string _Prix = "";
        string _PrixMax = "";
        string _Quantite = "";
        string _Coef = "";
        string _Total = "";
        string _TotalMax = "";
        string _TypeTravaux = "";
        string _SurfaceIsolant = "";
        string _ResistanceIsolant = "";
        string _Sw = "";
        string _Uw = "";
        string _NbFenetre = "";
        string _SCOP = "";
        string _COP = "";
        string _VolumeStockage = "";

        /// <summary>
        /// ClefComposant and Description have no placeholder in the template below, so they never
        /// reach the XML.
        /// </summary>
        string _ClefComposant = "";
        string _Description = "";
        /// <summary>
        /// Each #name# token here is replaced once by the xmltxt setter, and the cells come out in
        /// this order. The cell named PrixU receives Prix.
        /// </summary>
        string _xmltxt = "<root encoding=\"utf-8\">" +
                        "<line>" +
                        "<cell nom=\"Type\">#type#</cell>" +
                        "<cell nom=\"Designation\">#designation#</cell>" +
                        "<cell nom=\"PrixU\">#prix#</cell>" +
                        "<cell nom=\"PrixMax\">#prixmax#</cell>" +
                        "<cell nom=\"Quantite\">#quantite#</cell>" +
                        "<cell nom=\"Coef\">#coef#</cell>" +
                        "<cell nom=\"Total\">#total#</cell>" +
                        "<cell nom=\"TotalMax\">#totalmax#</cell>" +
                        "<cell nom=\"TypeTravaux\">#typetravaux#</cell>" +
                        "<cell nom=\"SurfaceIsolant\">#surfaceisolant#</cell>" +
                        "<cell nom=\"ResistanceIsolant\">#resistanceisolant#</cell>" +
                        "<cell nom=\"Sw\">#sw#</cell>" +
                        "<cell nom=\"Uw\">#uw#</cell>" +
                        "<cell nom=\"NbFenetre\">#nbfenetre#</cell>" +
                        "<cell nom=\"SCOP\">#scop#</cell>" +
                        "<cell nom=\"COP\">#cop#</cell>" +
                        "<cell nom=\"VolumeStockage\">#volumestockage#</cell>" +
                        "</line>" +
                        "</root>";
        #endregion

        #region Properties
        public string Type { get => _Type; set => _Type = value; }
        public string Designation { get => _Designation; set => _Designation = value; }
        public string Prix { get => _Prix; set => _Prix = value; }
        public string PrixMax { get => _PrixMax; set => _PrixMax = value; }
        /// <summary>
        /// Returns Prix only when PrixMax is exactly the string "0"; "0.00", "" or " 0" are
        /// returned unchanged. Example: Prix "120" with PrixMax "0" gives "120", while PrixMax
        /// "150" gives "150".
        /// </summary>
        public string PrixMax_PrixSiZero()
            {
            if (_PrixMax == "0") { return Prix; } else { return PrixMax; }
            }
        /// <summary>
        /// Uses the same rule for totals: TotalMax "0" with Total "480" gives "480", and any other
        /// TotalMax string, empty included, is returned as it is.
        /// </summary>
        public string TotalMax_TotalSiZero()
            {
            if (TotalMax == "0") { return Total; } else { return TotalMax; }
            }
        public string Quantite { get => _Quantite; set => _Quantite = value; }
        public string Coef { get => _Coef; set => _Coef = value; }
        public string Total { get => _Total; set => _Total = value; }
        public string TotalMax { get => _TotalMax; set => _TotalMax = value; }
        public string xmltxt
            {
            get => _xmltxt;
            // The assigned value is never read; the template text itself is rewritten in place.
            // After one run no #token# is left, so a second assignment changes nothing and later
            // property changes do not appear in xmltxt.
            set
                {
                // Only Designation passes through XmlParser.ReplacingBadXMlChar; the other values
                // are inserted as given. The last two steps run on the whole text. ">0<" becomes
                // "><", so any cell whose entire value is "0" ends up empty: Quantite "0" gives an
                // empty Quantite cell, while "10" is untouched. The max fallback runs before this
                // step, so PrixMax "0" with Prix "120" still shows "120". A doubled "°°" then
                // becomes a single "°".
                _xmltxt = _xmltxt
                .Replace("#type#", Type)
                .Replace("#designation#", Drawing.Funcs.XmlParser.ReplacingBadXMlChar(Designation))
                .Replace("#prix#", Prix)
                .Replace("#prixmax#", PrixMax_PrixSiZero())
                .Replace("#quantite#", Quantite)
                .Replace("#coef#", Coef)
                .Replace("#total#", Total)
                .Replace("#totalmax#", TotalMax_TotalSiZero())
                .Replace("#typetravaux#", TypeTravaux)
                .Replace("#surfaceisolant#", SurfaceIsolant)
                .Replace("#resistanceisolant#", ResistanceIsolant)
                .Replace("#sw#", Sw)
                .Replace("#uw#", Uw)
                .Replace("#nbfenetre#", NbFenetre)
                .Replace("#scop#", SCOP)
                .Replace("#cop#", COP)
                .Replace("#volumestockage#", VolumeStockage)
                .Replace(">0<", "><")
                .Replace("°°", "°");
                }
            }
        public string TypeTravaux { get => _TypeTravaux; set => _TypeTravaux = value; }
        public string SurfaceIsolant { get => _SurfaceIsolant; set => _SurfaceIsolant = value; }
        public string ResistanceIsolant { get => _ResistanceIsolant; set => _ResistanceIsolant = value; }
        public string Sw { get => _Sw; set => _Sw = value; }
        public string Uw { get => _Uw; set => _Uw = value; }
        public string NbFenetre { get => _NbFenetre; set => _NbFenetre = value; }
        public string SCOP { get => _SCOP; set => _SCOP = value; }
        public string COP { get => _COP; set => _COP = value; }
        public string VolumeStockage { get => _VolumeStockage; set => _VolumeStockage = value; }
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        /// <summary>
        /// The getter strips trailing "0" characters one at a time: "4520300" gives "45203", "000"
        /// gives "", and an empty key stays empty. The setter stores the value unchanged in
        /// ClefComposant, so reading back can differ from what was set.
        /// </summary>
        public string ClefComposant1
            {
            get
                {
                string ret = _ClefComposant;
                while (ret.Length > 0 && ret.Substring(ret.Length - 1, 1) == "0")
                    {
                    ret = ret.Substring(0, ret.Length - 1);
                    }
                return ret;
                }
            set => ClefComposant = value;

            }
        public string Description { get => _Description; set => _Description = value; }

        /// <summary>
        /// Builds a new list on each call. Fieldname names the property shown, Caption the header
        /// text, and Percent the column width as a fraction (0.40 for Désignation). Only the eight
        /// price columns from Type to TotalMax are listed, so works data such as Sw or SCOP has no
        /// column.
        /// </summary>
        public static List<C_Columns_Traduction> List_columns()

            {
            return new List<C_Columns_Traduction>()
                    {
                    new  C_Columns_Traduction()
                        {
                        Caption = "Type",
                        Fieldname="Type",
                        Percent=0.04
                        },
                        new  C_Columns_Traduction()
                        {
                        Caption = "Désignation",
                        Fieldname="Designation",
                        Percent=0.40
                        },
                    new  C_Columns_Traduction()
                        {
                        Caption = "PrixU HT",
                        Fieldname="Prix",
                        Percent=0.12
                        },
                    new  C_Columns_Traduction()
                        {
                        Caption = "PrixU Max",
                        Fieldname="PrixMax",
                        Percent=0.12
                        },
                    new  C_Columns_Traduction()
                        {
                        Caption = "Quantité",
                        Fieldname="Quantite",
                        Percent=0.08
                        },
                    new  C_Columns_Traduction()
                        {
                        Caption = "Coef",
                        Fieldname="Coef",
                        Percent=0.04
                        },
                    new  C_Columns_Traduction()
                        {
                        Caption = "Total HT",
                        Fieldname="Total",
                        Percent=0.14
                        },
                        new  C_Columns_Traduction()
                        {
                        Caption = "Total Max",
                        Fieldname="TotalMax",
                        Percent=0.12
                        }

                    };
            }

        #endregion
        }
    }
