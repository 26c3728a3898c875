using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    // The loading halves of the Liste_* classes of the Liste_class_C_*.cs files: each list is the table
    // of its own Access base, Table_<name>.mdb in the program's data folder. Access has no provider under
    // Mono: there the load fails, and the list's Creer_* reports it as its code says.

    /// <summary>Reads the table of an Access base of the program's folder into a list of objects.</summary>
    internal static class Lib_List_Access
    {
        internal static List<T> Charger<T>(string nom) where T : new()
        {
            string repertoire = Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_Programme_Diag;
            if (string.IsNullOrEmpty(repertoire))
                repertoire = Mdl_Operations_Fichiers.Selectionner_repertoire_d_un_fichier(Application.ExecutablePath);
            // Mono's OleDbConnection throws "OleDb is not implemented" from its constructor and
            // again from its finaliser, which ends the process: say so before making one.
            if (Type.GetType("Mono.Runtime") != null)
                throw new PlatformNotSupportedException("OleDb is not implemented (Table_" + nom + ".mdb)");
            var table = new DataTable(nom);
            using (var connexion = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + repertoire + "Table_" + nom + ".mdb"))
            using (var adaptateur = new OleDbDataAdapter("SELECT * FROM " + nom, connexion))
                adaptateur.Fill(table);
            var liste = new List<T>();
            foreach (DataRow ligne in table.Rows)
            {
                var element = new T();
                foreach (DataColumn colonne in table.Columns)
                {
                    var propriete = typeof(T).GetProperty(colonne.ColumnName);
                    if (propriete != null && propriete.CanWrite && ligne[colonne] != DBNull.Value)
                        propriete.SetValue(element, Convert.ChangeType(ligne[colonne], Nullable.GetUnderlyingType(propriete.PropertyType) ?? propriete.PropertyType));
                }
                liste.Add(element);
            }
            return liste;
        }
    }

    public partial class Liste_General_Texte_Croquis
    {
        private static void Lib_List_General_Texte_Croquis() { _General_Texte_Croquis = Lib_List_Access.Charger<C_General_Texte_Croquis>("General_Texte_Croquis"); }
    }

    public partial class Liste_General_Type_Config_logement
    {
        private static void Lib_List_General_Type_Config_logement() { _General_Type_Config_logement = Lib_List_Access.Charger<C_General_Type_Config_logement>("General_Type_Config_logement"); }
    }

    public partial class Liste_General_Type_Elements_liste
    {
        private static void Lib_List_General_Type_Elements_liste() { _General_Type_Elements_liste = Lib_List_Access.Charger<C_General_Type_Elements_liste>("General_Type_Elements_liste"); }
    }

    public partial class Liste_General_Type_transaction
    {
        private static void Lib_List_General_Type_transaction() { _General_Type_transaction = Lib_List_Access.Charger<C_General_Type_transaction>("General_Type_transaction"); }
    }

    public partial class Liste_General_surface_et_commentaires
    {
        private static void Lib_List_General_surface_et_commentaires() { _General_surface_et_commentaires = Lib_List_Access.Charger<C_General_surface_et_commentaires>("General_surface_et_commentaires"); }
    }

    public partial class Liste_General_type_bien
    {
        private static void Lib_List_General_type_bien() { _General_type_bien = Lib_List_Access.Charger<C_General_type_bien>("General_type_bien"); }
    }

    public partial class Liste_Handicape_criteres_BHCN
    {
        private static void Lib_List_Handicape_criteres_BHCN() { _Handicape_criteres_BHCN = Lib_List_Access.Charger<C_Handicape_criteres_BHCN>("Handicape_criteres_BHCN"); }
    }

    public partial class Liste_Handicape_criteres_ERPN
    {
        private static void Lib_List_Handicape_criteres_ERPN() { _Handicape_criteres_ERPN = Lib_List_Access.Charger<C_Handicape_criteres_ERPN>("Handicape_criteres_ERPN"); }
    }
}
