// The custom-module indexer of C__Dossier_Client: its body reads the backing field as one list of
// custom-module models, which C__Dossier_Client.cs declares as three slots of form components.
using System.Collections.Generic;
using Torlavo.Fonction_Communes;
using System;
using System.IO;
#pragma warning disable CS0108 // Indique que le mot clé new est requis si le membre doit masquer un membre du type de base hérité

namespace Torlavo.Virtualisation
{
    public partial class C__Dossier_Client
    {
        /// <summary>
        /// The attribute gives this indexer the name DevModulesPerso_Composants_Module_Perso in
        /// place of the default Item, so that name is used when the indexer is reached by
        /// reflection or from other .NET languages.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("DevModulesPerso_Composants_Module_Perso")]
        public List<C_Composants_Formulaire_Libre> this[int index]
        {
            get
            {
                // The element is captured before any replacement at this index, so all later edits
                // through this variable act on the original element, even if line 195 swaps in a
                // found model.
                var _sauvDev_Modules_Perso_Composants_Modules_Perso_i = _DevModulesPerso_Composants_Module_Perso[index];
                var _sauvDev_Modules_Perso_Composants_Modules_Perso = _DevModulesPerso_Composants_Module_Perso;
                // The flag is set before any refresh work, so each element is refreshed at most
                // once. If a later step throws, the flag stays set and the refresh is not retried
                // on the next access.
                if (!_DevModulesPerso_Composants_Module_Perso[index].InitCompos)
                {
                    _DevModulesPerso_Composants_Module_Perso[index].InitCompos = true;
                    // The empty check comes first so that ToCharArray()[0] cannot throw on an
                    // empty reference. Only references starting with "S" or "s" take this branch;
                    // everything else, including an empty reference, goes to the model search.
                    if (_sauvDev_Modules_Perso_Composants_Modules_Perso_i.StandardRef != "" && _sauvDev_Modules_Perso_Composants_Modules_Perso_i.StandardRef.ToCharArray()[0].ToString().ToUpper() == "S")
                    {
                        DbClasseStandard.De_Sauvegarder_Mettre_A_Jour_BDD(_sauvDev_Modules_Perso_Composants_Modules_Perso_i);
                        string apd = _sauvDev_Modules_Perso_Composants_Modules_Perso_i.StandardRef;
                        C_Z_DPE_2020_Zones_homogenes zonesHomo;
                        // The zone is matched on exact equality of Reference with StandardRef, so
                        // any difference in case or spacing gives no zone.
                        zonesHomo= ModuleDatabase.DB_Z_DPE_2020_Zones_homogenes.Find(z => z.Reference==apd);
                        if (zonesHomo!=null)
                        {
                            GeneriqueZones.MettreAJour_Composants_Formulaire_Libres_Donnees(_sauvDev_Modules_Perso_Composants_Modules_Perso,zonesHomo);
                            // Vérification de la mémoire, les INFILT, QAI, Radon, DPE, IRSST ont des variables propres à chaque essai donc il ne faut pas les mettre à jour.
                            if (_DevModulesPerso_Composants_Module_Perso[index].ModuleParent.Reference.ToCharArray()[0].ToString().ToUpper() == "V")
                            {
                                // On charge la mémoire
                                // Si la memoire existe
                                if (File.Exists(C_Ressources_Statiques.FichierModeleStockeMemoireComposantPerso + "_" + index.ToString()))
                                {
                                    // On récupère la memoire
                                    var M = XmlManager.RestaurerObjet(C_Ressources_Statiques.FichierModeleStockeMemoireComposantPerso + "_" + index.ToString(), typeof(List<C_Composants_Formulaire_Libre_DATA_M>)) as List<C_Composants_Formulaire_Libre_DATA_M>;
                                    // Pour chaque composant perso
                                    for (var j = 0; j < _sauvDev_Modules_Perso_Composants_Modules_Perso_i.Composants.Count; j++)
                                    {
                                        // Si la liste des objets composants contient la variable de la mémoire
                                        var IndexMem = _sauvDev_Modules_Perso_Composants_Modules_Perso_i.Composants[j].DATAs.FindIndex(D => D.Dev_Id == M[0].Dev_Id);
                                        // Only the first stored memory entry, M[0], is applied,
                                        // and only to the first component whose DATAs contain its
                                        // Dev_Id. The break stops the search there, so later
                                        // components holding the same Dev_Id keep their own
                                        // values.
                                        if (IndexMem >= 0)
                                        {
                                            // On copie la mémoire dans le composant perso
                                            _sauvDev_Modules_Perso_Composants_Modules_Perso_i.Composants[j].DATAs[IndexMem].G_EventObjectSource_Texte = M[0].G_EventObjectSource_Texte;
                                            _sauvDev_Modules_Perso_Composants_Modules_Perso_i.Composants[j].DATAs[IndexMem].G_EventObjectSource_Volatil = M[0].G_EventObjectSource_Volatil;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                        else
                        {
                            // No zone matches this reference, so the components are refreshed
                            // without zone data.
                            GeneriqueZones.MettreAJour_Composants_Formulaire_Libres_Donnees(_sauvDev_Modules_Perso_Composants_Modules_Perso);
                        }
                    }
                    else
                    {
                        // A reference that is not an "S" reference is looked up as a custom module
                        // model. An empty reference goes through this lookup as well.
                        var ModuleTrouve = DbClasseStandard.Rechercher_Module_Custom_DEV_Par_Modele(_sauvDev_Modules_Perso_Composants_Modules_Perso_i.StandardRef);
                        if (ModuleTrouve != null)
                        {
                            // The found model is modified with blank and default values and saved
                            // before it takes the place of the stored element.
                            ModuleTrouve.Modifier("", "", 0, 0, "", 0, -1, -1);
                            DbClasseStandard.De_Sauvegarder_Mettre_A_Jour_BDD(ModuleTrouve);
                            // This replaces the element inside the same list object that this
                            // getter returns, so the caller sees the found model at this index.
                            _DevModulesPerso_Composants_Module_Perso[index] = ModuleTrouve;
                        }
                        else if (_sauvDev_Modules_Perso_Composants_Modules_Perso_i.StandardRef != "")
                        {
                            // C'est l'ID, et il pointe nul part
                            _sauvDev_Modules_Perso_Composants_Modules_Perso_i.StandardRef = "";
                            // A non-empty reference that matches no model is cleared together with
                            // its column and model ids, so the element is left with no link. An
                            // empty reference matches no model and is left as it is.
                            _sauvDev_Modules_Perso_Composants_Modules_Perso_i.Id_Colonne = -1;
                            _sauvDev_Modules_Perso_Composants_Modules_Perso_i.Id_StandardModel = -1;
                            _sauvDev_Modules_Perso_Composants_Modules_Perso_i.Colonne = "";
                        }
                    }
                }
                // The whole backing list is returned, not just the element at index. The index
                // only chooses which element is refreshed on this access.
                return _sauvDev_Modules_Perso_Composants_Modules_Perso;
            }
            set
            {
                // Only the first item of the assigned list is stored at index; any further items
                // are ignored. An empty list throws here.
                _DevModulesPerso_Composants_Module_Perso[index] = value[0];
            }
        }
    }
}
