/*
 * Builds the column layout for fifteen numbered lists of three-field description records, and
 * holds one static list per number. Get_index_module turns a module name into a number from 0 to
 * 14 by comparing it with each ModuleName.c_MdlInterne_N.Nom_Module.
 * Creer_MdlDevInterne_xxx_description turns that number into an empty DataTable with columns ref,
 * DescriptionCode and Description, captioned from the matching ModuleName entry. The per-number
 * classes keep a List of C_Mdl_Dev_Interne_description in a static field whose properties use the
 * same three names. Those static fields are process-wide and have no locking.
 */
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.Data;
using System.Threading;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One description row holding three strings with the same names as the three DataTable columns
    /// built below; all three start as null until set.
    /// </summary>
    internal class C_Mdl_Dev_Interne_description
    {
        private string _ref;

        /// <summary>
        /// Backing field for DescriptionCode; no check is made on what is stored.
        /// </summary>
        private string _DescriptionCode;

        /// <summary>
        /// Backing field for Description; an empty string and null are both accepted.
        /// </summary>
        private string _Description;

        /// <summary>
        /// The @ prefix is needed because ref is a C# keyword; callers still see the member as ref,
        /// which lines up with the "ref" column name.
        /// </summary>
        public string @ref
        {
            get { return _ref; }
            set { _ref = value; }
        }

        public string DescriptionCode
        {
            get { return _DescriptionCode; }
            set { _DescriptionCode = value; }
        }

        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }
    }

    /// <summary>
    /// Lookups keyed on a module number from 0 to 14, shared by all fifteen holder classes further
    /// down.
    /// </summary>
    internal class Liste_MdlDevInterne_xxx_description
    {
        /// <summary>
        /// Returns a new table with three string columns whose captions come from the ModuleName
        /// entry for _index, or null when _index is outside 0 to 14; the table has no rows, so
        /// callers fill it themselves.
        /// </summary>
        public static DataTable Creer_MdlDevInterne_xxx_description(int _index)
        {
            // The table is created before the switch, so every valid case starts from an empty
            // column set; the default branch drops this instance instead of returning it.
            DataTable listeMdl_0_colonnes = new DataTable();
            // Each case repeats the same three column names in the same order, so code reading
            // columns by name or by position sees the same layout for every module number.
            switch (_index)
            {
                // Only module 0 prefixes its ref caption: if c_MdlInterne_0.@ref were "A", the
                // caption becomes "Réf. A"; if it were null, C# string concatenation treats it as
                // empty and the caption is "Réf. " alone.
                case 0:
                    {
                        // Columns.Add with only a name creates a column of type string, so any
                        // value put in these columns is stored as text.
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        // The caption changes only the display label; lookups such as
                        // Columns["ref"] keep using the column name, so the three names must not
                        // change.
                        listeMdl_0_colonnes.Columns["ref"].Caption = "Réf. " + ModuleName.c_MdlInterne_0.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_0.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_0.Description;

                        break;
                    }
                // From here on the ref caption is copied from the module entry as it is, with no
                // "Réf. " prefix, unlike case 0.
                case 1:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        // Captions are read from ModuleName at the moment of the call, so a later
                        // change to c_MdlInterne_1 does not update a table already built.
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_1.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_1.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_1.Description;

                        break;
                    }
                // Same layout as case 1, with captions from c_MdlInterne_2.
                case 2:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_2.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_2.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_2.Description;

                        break;
                    }

                // Same layout, with captions from c_MdlInterne_3; this is the table produced when
                // Get_index_module returns 3.
                case 3:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_3.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_3.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_3.Description;

                        break;
                    }

                // Same layout, with captions from c_MdlInterne_4.
                case 4:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_4.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_4.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_4.Description;

                        break;
                    }
                // Same layout, with captions from c_MdlInterne_5.
                case 5:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_5.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_5.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_5.Description;

                        break;
                    }

                // Same layout, with captions from c_MdlInterne_6.
                case 6:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_6.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_6.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_6.Description;

                        break;
                    }

                // Same layout, with captions from c_MdlInterne_7.
                case 7:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_7.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_7.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_7.Description;

                        break;
                    }
                // Same layout, with captions from c_MdlInterne_8.
                case 8:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_8.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_8.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_8.Description;

                        break;
                    }
                // Same layout, with captions from c_MdlInterne_9.
                case 9:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_9.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_9.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_9.Description;

                        break;
                    }
                // Same layout, with captions from c_MdlInterne_10.
                case 10:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_10.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_10.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_10.Description;

                        break;
                    }

                // Same layout, with captions from c_MdlInterne_11.
                case 11:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_11.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_11.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_11.Description;

                        break;
                    }

                // Same layout, with captions from c_MdlInterne_12.
                case 12:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_12.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_12.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_12.Description;

                        break;
                    }

                // Same layout, with captions from c_MdlInterne_13.
                case 13:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_13.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_13.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_13.Description;

                        break;
                    }
                // Highest number handled; it matches the last branch of Get_index_module, so a new
                // module needs a case here and a test there.
                case 14:
                    {
                        listeMdl_0_colonnes.Columns.Add("ref");
                        listeMdl_0_colonnes.Columns.Add("DescriptionCode");
                        listeMdl_0_colonnes.Columns.Add("Description");
                        listeMdl_0_colonnes.Columns["ref"].Caption = ModuleName.c_MdlInterne_14.@ref;
                        listeMdl_0_colonnes.Columns["DescriptionCode"].Caption = ModuleName.c_MdlInterne_14.DescriptionCode;
                        listeMdl_0_colonnes.Columns["Description"].Caption = ModuleName.c_MdlInterne_14.Description;

                        break;
                    }

                // Any other value, including negative numbers and 15 or more, leads here; callers
                // must check for null before using Columns.
                default:
                    {
                        // The table built at the top is dropped here, so the method returns null
                        // rather than an empty table.
                        listeMdl_0_colonnes = null;
                        break;
                    }
            }
            // A single exit point returns either the filled table or the null set by default.
            return listeMdl_0_colonnes;
        }

        /// <summary>
        /// Maps a module name to its number by testing the fifteen ModuleName entries in order from
        /// 0 to 14 and stopping at the first equal one.
        /// </summary>
        public static int Get_index_module(string _nom_fichier)
        {
            // Starts at 0, so a name matching no entry also returns 0, the same number as a match
            // on c_MdlInterne_0; callers cannot tell the two apart from the result.
            int _ret = 0;
            // CompareString with false does a binary, case-sensitive comparison, so "Abc" and
            // "abc" are different names. Example: a name equal to c_MdlInterne_3.Nom_Module but
            // not to entries 0 to 2 stops the chain at the fourth test and returns 3. If two
            // entries share a name, the lower number wins.
            if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_0.Nom_Module, false) == 0)
                _ret = 0;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_1.Nom_Module, false) == 0)
                _ret = 1;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_2.Nom_Module, false) == 0)
                _ret = 2;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_3.Nom_Module, false) == 0)
                _ret = 3;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_4.Nom_Module, false) == 0)
                _ret = 4;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_5.Nom_Module, false) == 0)
                _ret = 5;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_6.Nom_Module, false) == 0)
                _ret = 6;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_7.Nom_Module, false) == 0)
                _ret = 7;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_8.Nom_Module, false) == 0)
                _ret = 8;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_9.Nom_Module, false) == 0)
                _ret = 9;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_10.Nom_Module, false) == 0)
                _ret = 10;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_11.Nom_Module, false) == 0)
                _ret = 11;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_12.Nom_Module, false) == 0)
                _ret = 12;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_13.Nom_Module, false) == 0)
                _ret = 13;
            else if (Operators.CompareString(_nom_fichier, ModuleName.c_MdlInterne_14.Nom_Module, false) == 0)
                _ret = 14;
            // The result is always from 0 to 14, so passing it straight to
            // Creer_MdlDevInterne_xxx_description never reaches that method's null branch.
            return _ret;
        }
    }

    /// <summary>
    /// Holds the shared description list for module 0; the fourteen classes after it have the same
    /// shape for numbers 1 to 14.
    /// </summary>
    internal class Liste_MdlDevInterne_0_description
    {
        /// <summary>
        /// Static, so one list is shared by the whole process; it is null until some caller assigns
        /// it through one of the two properties.
        /// </summary>
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_0_description;
        /// <summary>
        /// The body only blocks the calling thread for 200 ms; it does not build, assign or change
        /// the list field.
        /// </summary>
        public static void Creer_MdlDevInterne_0_description()
        {
            // A call from the user interface thread freezes it for the whole 200 ms.
            Thread.Sleep(200);
        }

        /// <summary>
        /// Getter and setter go straight to the field with no creation step, so reading before any
        /// assignment returns null.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_0_description
        {
            get { return _MdlDevInterne_0_description; }
            set { _MdlDevInterne_0_description = value; }
        }

        /// <summary>
        /// Reads and writes the same field as MdlDevInterne_0_description, so a value set through
        /// either property is returned by both.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_0_description_SansCreation
        {
            get { return _MdlDevInterne_0_description; }
            set { _MdlDevInterne_0_description = value; }
        }
    }

    /// <summary>
    /// Same layout as the module 0 holder, for module number 1.
    /// </summary>
    internal class Liste_MdlDevInterne_1_description
    {
        /// <summary>
        /// Shared, initially null list for module 1; assigning it replaces the reference seen by
        /// every caller.
        /// </summary>
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_1_description;
        /// <summary>
        /// Only a 200 ms sleep on the calling thread; the field keeps whatever value it had before.
        /// </summary>
        public static void Creer_MdlDevInterne_1_description()
        {
            Thread.Sleep(200);
        }

        /// <summary>
        /// Returns the current reference; a caller that changes the returned list changes it for
        /// every other reader.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_1_description
        {
            get { return _MdlDevInterne_1_description; }
            set { _MdlDevInterne_1_description = value; }
        }

        /// <summary>
        /// Second property over the same field as MdlDevInterne_1_description.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_1_description_SansCreation
        {
            get { return _MdlDevInterne_1_description; }
            set { _MdlDevInterne_1_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 2.
    /// </summary>
    internal class Liste_MdlDevInterne_2_description
    {
        /// <summary>
        /// Null until a caller assigns it; no code here fills it.
        /// </summary>
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_2_description;
        public static void Creer_MdlDevInterne_2_description()
        {
            // 200 ms pause and nothing else.
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_2_description
        {
            get { return _MdlDevInterne_2_description; }
            set { _MdlDevInterne_2_description = value; }
        }

        /// <summary>
        /// Both properties of this class share one field, so they cannot hold different lists.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_2_description_SansCreation
        {
            get { return _MdlDevInterne_2_description; }
            set { _MdlDevInterne_2_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 3, the list that pairs with the table from case 3.
    /// </summary>
    internal class Liste_MdlDevInterne_3_description
    {
        /// <summary>
        /// Shared between threads without locking, so concurrent set and get calls can interleave.
        /// </summary>
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_3_description;
        public static void Creer_MdlDevInterne_3_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_3_description
        {
            get { return _MdlDevInterne_3_description; }
            set { _MdlDevInterne_3_description = value; }
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_3_description_SansCreation
        {
            get { return _MdlDevInterne_3_description; }
            set { _MdlDevInterne_3_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 4.
    /// </summary>
    internal class Liste_MdlDevInterne_4_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_4_description;
        /// <summary>
        /// Like the others, calling this does not make MdlDevInterne_4_description non-null.
        /// </summary>
        public static void Creer_MdlDevInterne_4_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_4_description
        {
            get { return _MdlDevInterne_4_description; }
            set { _MdlDevInterne_4_description = value; }
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_4_description_SansCreation
        {
            get { return _MdlDevInterne_4_description; }
            set { _MdlDevInterne_4_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 5.
    /// </summary>
    internal class Liste_MdlDevInterne_5_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_5_description;
        /// <summary>
        /// Sleeps 200 ms; callers that call all fifteen Creer methods one after another wait at
        /// least three seconds in total.
        /// </summary>
        public static void Creer_MdlDevInterne_5_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_5_description
        {
            get { return _MdlDevInterne_5_description; }
            set { _MdlDevInterne_5_description = value; }
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_5_description_SansCreation
        {
            get { return _MdlDevInterne_5_description; }
            set { _MdlDevInterne_5_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 6.
    /// </summary>
    internal class Liste_MdlDevInterne_6_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_6_description;
        public static void Creer_MdlDevInterne_6_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_6_description
        {
            get { return _MdlDevInterne_6_description; }
            set { _MdlDevInterne_6_description = value; }
        }

        /// <summary>
        /// Shares its field with MdlDevInterne_6_description.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_6_description_SansCreation
        {
            get { return _MdlDevInterne_6_description; }
            set { _MdlDevInterne_6_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 7.
    /// </summary>
    internal class Liste_MdlDevInterne_7_description
    {
        /// <summary>
        /// Null by default, like every list field in this group.
        /// </summary>
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_7_description;
        public static void Creer_MdlDevInterne_7_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_7_description
        {
            get { return _MdlDevInterne_7_description; }
            set { _MdlDevInterne_7_description = value; }
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_7_description_SansCreation
        {
            get { return _MdlDevInterne_7_description; }
            set { _MdlDevInterne_7_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 8.
    /// </summary>
    internal class Liste_MdlDevInterne_8_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_8_description;
        public static void Creer_MdlDevInterne_8_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_8_description
        {
            get { return _MdlDevInterne_8_description; }
            set { _MdlDevInterne_8_description = value; }
        }

        /// <summary>
        /// Same field as MdlDevInterne_8_description; setting null here also clears that property.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_8_description_SansCreation
        {
            get { return _MdlDevInterne_8_description; }
            set { _MdlDevInterne_8_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 9.
    /// </summary>
    internal class Liste_MdlDevInterne_9_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_9_description;
        /// <summary>
        /// Blocks for 200 ms and returns without touching the list.
        /// </summary>
        public static void Creer_MdlDevInterne_9_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_9_description
        {
            get { return _MdlDevInterne_9_description; }
            set { _MdlDevInterne_9_description = value; }
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_9_description_SansCreation
        {
            get { return _MdlDevInterne_9_description; }
            set { _MdlDevInterne_9_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 10.
    /// </summary>
    internal class Liste_MdlDevInterne_10_description
    {
        /// <summary>
        /// Process-wide list for module 10, replaced only through its two setters.
        /// </summary>
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_10_description;
        public static void Creer_MdlDevInterne_10_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_10_description
        {
            get { return _MdlDevInterne_10_description; }
            set { _MdlDevInterne_10_description = value; }
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_10_description_SansCreation
        {
            get { return _MdlDevInterne_10_description; }
            set { _MdlDevInterne_10_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 11.
    /// </summary>
    internal class Liste_MdlDevInterne_11_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_11_description;
        public static void Creer_MdlDevInterne_11_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_11_description
        {
            get { return _MdlDevInterne_11_description; }
            set { _MdlDevInterne_11_description = value; }
        }

        /// <summary>
        /// Reads and writes the same field as MdlDevInterne_11_description.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_11_description_SansCreation
        {
            get { return _MdlDevInterne_11_description; }
            set { _MdlDevInterne_11_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 12.
    /// </summary>
    internal class Liste_MdlDevInterne_12_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_12_description;
        /// <summary>
        /// Only a 200 ms sleep, like each Creer method in these holders.
        /// </summary>
        public static void Creer_MdlDevInterne_12_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_12_description
        {
            get { return _MdlDevInterne_12_description; }
            set { _MdlDevInterne_12_description = value; }
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_12_description_SansCreation
        {
            get { return _MdlDevInterne_12_description; }
            set { _MdlDevInterne_12_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 13.
    /// </summary>
    internal class Liste_MdlDevInterne_13_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_13_description;
        public static void Creer_MdlDevInterne_13_description()
        {
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_13_description
        {
            get { return _MdlDevInterne_13_description; }
            set { _MdlDevInterne_13_description = value; }
        }

        /// <summary>
        /// Twin accessor of MdlDevInterne_13_description over one shared field.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_13_description_SansCreation
        {
            get { return _MdlDevInterne_13_description; }
            set { _MdlDevInterne_13_description = value; }
        }
    }

    /// <summary>
    /// Holder for module number 14, the highest number Get_index_module can return.
    /// </summary>
    internal class Liste_MdlDevInterne_14_description
    {
        /// <summary>
        /// Null until assigned; callers must check before iterating it.
        /// </summary>
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_14_description;
        public static void Creer_MdlDevInterne_14_description()
        {
            // 200 ms pause on the calling thread; the list is left unchanged.
            Thread.Sleep(200);
        }

        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_14_description
        {
            get { return _MdlDevInterne_14_description; }
            set { _MdlDevInterne_14_description = value; }
        }

        /// <summary>
        /// Same field as MdlDevInterne_14_description, so both properties always return the same
        /// reference.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_14_description_SansCreation
        {
            get { return _MdlDevInterne_14_description; }
            set { _MdlDevInterne_14_description = value; }
        }
    }
}
