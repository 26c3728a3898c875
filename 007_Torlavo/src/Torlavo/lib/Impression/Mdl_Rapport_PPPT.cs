/*
 * Lays out the steps of a report print run in named regions: loading the 3PT from a client,
 * preloading images into a dictionary, filling buildings and blocks, then rendering blocks and
 * tables. The helpers are private and static behind Rapport_DTT_PPPT. Each void method returns at
 * once and each value-returning method returns null, so the class keeps no state and requires no
 * call order.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Controls;
using Interop.Word;
using Torlavo.ExtensionsBasiques.Pppt;
using Torlavo.ExtensionsBasiques.Pppt.Impression;
using Torlavo.Interface;
using Torlavo.lib.WordOOO;
using Microsoft.VisualBasic;
using Newtonsoft.Json;

namespace Torlavo.lib.Impression
{
    /// <summary>
    /// StandardModule makes Visual Basic treat the class as a module, so VB callers can reach its
    /// members without qualifying them by class name.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    internal sealed class Mdl_Rapport_PPPT
    {
        #region Déroulement de l'impression

        /// <summary>
        /// This is the only non-private entry point, and its body is empty, so calling it has no
        /// effect.
        /// </summary>
        internal static void Rapport_DTT_PPPT()
        {
        }

        #endregion

        #region Chargement du 3PT

        private static ClientV5 Client_3PT()
        {
            return null;
        }

        /// <summary>
        /// Because _client is passed by ref, this method could replace the caller's client. Its
        /// body leaves the client as it is and returns null.
        /// </summary>
        private static ImpressionPppt Charger_le_3PT_du_dossier(ref ClientV5 _client)
        {
            return null;
        }

        #endregion

        #region Préchargement des images

        private static Dictionary<string, string> Telecharger_les_images(ClientV5 _client, IReadOnlyList<string> _ids, string _repertoire)
        {
            return null;
        }

        #endregion

        #region Remplissage des immeubles

        private static void Remplir_les_immeubles(RapportPppt _rapport, Dictionary<string, string> _images, bool _prototypes)
        {
        }

        private static void Remplir_le_bloc(BlocRapport _bloc, Dictionary<string, string> _images, bool _prototypes)
        {
        }

        #endregion

        #region Rendu des blocs

        private static void Ecrire_l_insertion(InsertionRapport _insertion, Dictionary<string, string> _images)
        {
        }

        private static List<IList<C_Cellule_Generee>> Lignes_generees(GrilleGeneree _grille, Dictionary<string, string> _images)
        {
            return null;
        }

        private static List<KeyValuePair<string, C_Cellule_Generee>> Champs_generes(FicheGeneree _fiche, Dictionary<string, string> _images)
        {
            return null;
        }

        private static C_Cellule_Generee Cellule_generee(CelluleRapport _cellule, Dictionary<string, string> _images)
        {
            return null;
        }

        #endregion

        #region Rendu des tableaux

        private static void Remplir_le_tableau(TableauRapport _tableau, Dictionary<string, string> _images)
        {
        }

        #endregion
    }
}
