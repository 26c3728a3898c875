/*
 * A module for a tree of report folders and files. Static fields hold the path on display, the
 * lists of ticked file paths and expanded folder paths, a folder title and an icon. Because that
 * state is static, it persists between calls for the life of the process. Callers pass the tree
 * and its node collections in, and the helpers return lists of ticked or expanded nodes.
 */
#region

using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Torlavo.Fonction_Communes;

using RalsaLin;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using Systemes_Gestion_docs;

using Path = System.IO.Path;

#endregion

namespace Torlavo.lib.Impression {
    [StandardModule]
    internal sealed class Mdl_Exploration_repertoires {
        private static string Tree_Chemin_des_fichiers_affiche;
        /// <summary>
        /// Both lists are created empty when the type is first used and are shared by every caller.
        /// </summary>
        private static List<string> Tree_Chemin_des_fichiers_Selectionnes = new List<string>();
        private static List<string> Tree_Chemin_des_repertoires_Expanded = new List<string>();
        /// <summary>
        /// Worked out once, at type initialisation, from the administrative folder number as
        /// filtered with an empty second argument. A later change to that number is not seen here.
        /// If this expression throws, the type fails with a TypeInitializationException.
        /// </summary>
        private static string titre_dossier_a_bannir = Mdl_Fonction_Communes.Filtre_Champs_nom_fichier_etendue(
            Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin.Num_dossier, "");
        /// <summary>
        /// Null until it is assigned.
        /// </summary>
        private static Image iconeDTGV;

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Tree_Envoie_des_Rapports_Scan_Repertoires(string repertoire_d_exploration, ref TreeView _Trv, string _Racine,
            bool _word, bool _pdf, bool _autres, bool _tous) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Tree_Envoie_des_Rapports_Rechocher_les_cases() {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Tree_Envoie_des_Rapports_Expand_Tree() {
        }

        /// <summary>
        /// The node is passed by reference, so the callee can replace the caller's TreeNode
        /// reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool Tester_Node_si_fichier_plus_existant(ref TreeNode Node) {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool Tester_Node_si_repertoire_existe(TreeNode Node) {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void MisenFormeNoeudParent(ref TreeNode Noeud) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void MisenFormeNoeudSansEnfant(ref TreeNode Noeud) {
        }

        /// <summary>
        /// An overload of the method above that takes a whole node collection, by reference,
        /// instead of one node.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void MisenFormeNoeudSansEnfant(ref TreeNodeCollection _Noeud) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DecocherTousNoeud(TreeNode Noeud) {
        }

        /// <summary>
        /// The bool parameter chooses whether the shared list of selected file paths is reset
        /// during the walk; the expanded-nodes variant below takes the same kind of flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static List<TreeNode> Tree_lister_les_nodes_Coches(TreeNodeCollection Noeud, bool Re_initialiser_Tree_Chemin_des_fichiers_Selectionnes) {
            return default;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static List<TreeNode> Tree_lister_les_nodes_Expanded(TreeNodeCollection Noeud, bool Re_initialiser_Tree_Chemin_des_fichiers_Expanded) {
            return default;
        }

        /// <summary>
        /// activer_filtre chooses whether the filter is applied to _Nom.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Filtrer_nom_fichier_pour_masque_le_num_dossier(string _Nom, bool activer_filtre) {
            return null;
        }
    }
}
