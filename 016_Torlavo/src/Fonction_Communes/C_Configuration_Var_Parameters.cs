/*
 * Holds five public boolean flags for an import mode and for which items get imported; none has a
 * default, so each starts false until set.
 */
using Torlavo.Controles;




using System.Windows.Forms;

using static Mdl_Identification;



namespace Torlavo.Fonction_Communes

{
    public class C_Configuration_Var_Parameters

    {

        public bool var_NP_Mode_Importation;

        public bool var_NP_importer_nom_utilisateur;

        public bool var_NP_importer_societe_reseaux;

        public bool var_NP_importer_prefixe_numerotation;

        public bool var_NP_importer_identifiants_LICIELWEB;

    }

}
