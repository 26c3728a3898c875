/*
 * Command-line job that fetches a result for one DPE number through C_Virtualisation and stores it
 * in the user's local database. Execute prints the returned text. Only if a zone in
 * C_Virtualisation.dictionnaireZones carries that number does it parse the text with
 * RecepererDossiersTerrain and insert or replace one row per record in
 * dpe_2020_bdd_dossiers_terrain, followed by one row in dpe_2020_bdd_dossiers_terrain_chiffrage
 * when a matching chiffrage entry exists. Enregistrer_DossierTerrain does each write, building the
 * database path from the current login every time. The constructor is the only setup Execute
 * needs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Linq;
using Newtonsoft.Json;
using Torlavo.Environnement;
using Torlavo.GestionOutils;
using Torlavo.Virtualisation;
using Torlavo.BDD.MySQL;


namespace Torlavo.mDPE_2020_ADEME
{
    public class C_Command_line_qr_code
    {
        #region  PARAMS       

        private readonly string fourniAdemeIdentifiant;

        private readonly string fourniAdemePassword;

        /// <summary>
        /// The number Execute queries with and matches against zones and chiffrage entries.
        /// </summary>
        private readonly string fourniNumAdemeV2;


        /// <summary>
        /// C_Command_line_qr_code : Constructeur.
        /// </summary>
        /// <param name="ademeIdentifiant"></param>
        /// <param name="ademePassword"></param>
        /// <param name="numeroAdemeDpe"></param>
        public C_Command_line_qr_code(string ademeIdentifiant, string ademePassword, string numeroAdemeDpe)
        {
            fourniAdemeIdentifiant = ademeIdentifiant;
            fourniAdemePassword = ademePassword;
            fourniNumAdemeV2 = numeroAdemeDpe;
        }

        /// <summary>
        /// File name of the connection of a freshly built C_BDD_Virtualisation; each read builds a
        /// new one.
        /// </summary>
        private string CheminBaseDeDonnees
        {
            get
            {
                // On recherche si ya une base de données en cours
                var bddVirtualisationUtilisateur = new C_BDD_Virtualisation();
                return bddVirtualisationUtilisateur.C_Connexion.C_Nom_du_fichier_BDD;
            }
        }

        private string BaseDeDonnees
        {
            get
            {
                string nomUtilisateur = "";
                string motDePasseUtilisateur = "";

                var bddVirtualisationUtilisateur = new C_BDD_Virtualisation();
                // Name and password both come from the same Mdp_BrutEditable text, so they are
                // equal and the fallback below applies exactly when that text is empty.
                nomUtilisateur = bddVirtualisationUtilisateur.Mdp_Virtualisation.Mdp_BrutEditable;
                motDePasseUtilisateur = bddVirtualisationUtilisateur.Mdp_Virtualisation.Mdp_BrutEditable;
                if ((nomUtilisateur == "") & (motDePasseUtilisateur == ""))
                {
                    // On récupère par défaut les infos dans le mdp principal Virtualisation
                    {
                        // Takes the login and password of the current password entry; in demo
                        // mode, preset demo values replace them.
                        var withBlock = Torlavo.Preferences.mdl_GestionMDP.GetInformationMdpCourant();
                        nomUtilisateur = withBlock.login;
                        motDePasseUtilisateur = withBlock.password;
                        if (Torlavo.mDPE_2020_ADEME.Mdl_Main_2020_ADEME.Is_in_mode_Demo)
                        {
                            nomUtilisateur = "demo.user";
                            motDePasseUtilisateur = "DEMO_PASSWORD_PLACEHOLDER";
                        }

                    }
                }

                // On récupère le chemin de la base de données
                string returstring = C_Environnement.getString_Torlavo_9_Virtualisation;
                returstring += nomUtilisateur + "_" + motDePasseUtilisateur + @"\" + nomUtilisateur + @".db";
                return returstring;
            }
        }



        #endregion


        public void Execute()
        {
            string info = null;
            Torlavo.Virtualisation.C_Virtualisation C_Virtualisation2 = new Torlavo.Virtualisation.C_Virtualisation();
            // A null or empty answer ends Execute with nothing printed or stored.
            info = C_Virtualisation2.S_Execution_API_ADEME_qr_code(fourniNumAdemeV2, false);

            if (!string.IsNullOrEmpty(info))
            {
                Console.WriteLine($"{info}");


                // On enregistre en base les dossiers ADEME
                Torlavo.Virtualisation.C_Z_DPE_2020_Zones_homogenes zho = null;
                int indexChiffrage = -1;
                // Uses the first zone whose DPE number matches. Without one, nothing is parsed or
                // stored, even though the text was printed.
                if (RetrouverZoneHomogeneParNumDpe(fourniNumAdemeV2) is Torlavo.Virtualisation.C_Z_DPE_2020_Zones_homogenes zh)
                {
                    for (int i =0;i< zh.DPE_2020_BDD_Dossiers_Terrain_Chiffrage.Count; i++)
                    {
                        // There is no break, so with several matching entries the last one is
                        // used.
                        if (zh.DPE_2020_BDD_Dossiers_Terrain_Chiffrage[i].Num_Ademe_CCTP == fourniNumAdemeV2)
                        {
                            zho = zh;
                            indexChiffrage = i;
                        }
                    }

                    // Parsing happens only inside the zone match, and with no records neither
                    // table is written.
                    var dossiersTerrains = C_Virtualisation2.RecepererDossiersTerrain(info);
                    var nbDossiersTerrain = dossiersTerrains.Length;
                    if (nbDossiersTerrain > 0)
                    {
                        // One column type per value below, in the same order, with 38 entries in
                        // each.
                        string[] types = {
                            "INTEGER", "TEXT", "TEXT", "TEXT", "TEXT", "TEXT", "INTEGER", "TEXT", "TEXT", "TEXT", "REAL",
                            "REAL", "TEXT", "REAL", "REAL", "REAL", "REAL", "INTEGER", "TEXT", "TEXT", "TEXT", "TEXT", "TEXT",
                            "TEXT", "TEXT", "TEXT", "REAL", "REAL", "TEXT", "TEXT", "INTEGER", "TEXT", "TEXT", "TEXT", "TEXT",
                            "TEXT", "TEXT", "TEXT"
                        };

                        int i;
                        for (i = 0; i < nbDossiersTerrain; i++)
                        {
                            // Null values pass through unchanged, except for the fields coalesced
                            // here: most become an empty string, and chauffe_eau_presence becomes
                            // the text true.
                            string[] valeurs = {
                                dossiersTerrains[i].id_dossier, dossiersTerrains[i].salarie_nom, dossiersTerrains[i].cee_nom, dossiersTerrains[i].logement_zone_climatique,
                                dossiersTerrains[i].logement_type, dossiersTerrains[i].logement_periode_construction, dossiersTerrains[i].logement_altitude, dossiersTerrains[i].logement_classe_altitude,
                                dossiersTerrains[i].logement_nb_niveau, dossiersTerrains[i].logement_perte_ponts_thermiques, dossiersTerrains[i].logement_surface_habitable_logement,
                                dossiersTerrains[i].logement_hauteur_sous_plafond, dossiersTerrains[i].logement_structure_mitoyennete, dossiersTerrains[i].menuiserie_uw_original ?? "",
                                dossiersTerrains[i].menuiserie_sw_original ?? "", dossiersTerrains[i].vitrage_uw_original ?? "", dossiersTerrains[i].plancher_bas_ue_original ?? "",
                                dossiersTerrains[i].plancher_bas_surface_deperditive ?? "", dossiersTerrains[i].chauffage_presence, dossiersTerrains[i].chauffage_generateur_type_energie,
                                dossiersTerrains[i].chauffage_generateur_type_installation, dossiersTerrains[i].chauffage_generateur_type_generateur, dossiersTerrains[i].chauffage_generateur_marque,
                                dossiersTerrains[i].chauffage_generateur_reference, dossiersTerrains[i].chauffage_generateur_annee_installation, dossiersTerrains[i].chauffage_generateur_energie,
                                dossiersTerrains[i].chauffage_generateur_type_emission_distribution, dossiersTerrains[i].chauffage_generateur_type_regulation, dossiersTerrains[i].chauffage_generateur_rendement_generateur,
                                dossiersTerrains[i].chauffage_generateur_pn, dossiersTerrains[i].chauffage_generateur_qualite_isolation, dossiersTerrains[i].chauffage_generateur_type_chaudiere ?? "",
                                dossiersTerrains[i].chauffe_eau_presence ?? "true", dossiersTerrains[i].chauffe_eau_generateur_type_generateur, dossiersTerrains[i].chauffe_eau_generateur_type_installation,
                                dossiersTerrains[i].chauffe_eau_generateur_marque, dossiersTerrains[i].chauffe_eau_generateur_reference, dossiersTerrains[i].chauffe_eau_generateur_annee_installation,
                                dossiersTerrains[i].chauffe_eau_generateur_energie, dossiersTerrains[i].pfg_type_incertitudedpe_id, dossiersTerrains[i].pfg_type_incertitudedpe_libelle
                            };
                            // Each record is written on its own, with one insert-or-replace per
                            // record.
                            Enregistrer_DossierTerrain(nomTable: "dpe_2020_bdd_dossiers_terrain",
                                donnees: valeurs, nbLignesDonnees: dossiersTerrains.Count(),
                                typeDonnees: types);
                        }

                        // zho is set only when a chiffrage entry matched, so indexChiffrage is a
                        // valid index here.
                        if (zho != null)
                        {

                            string[] typesChiffrage = {"INTEGER", "TEXT", "TEXT", "TEXT"};
                            // Row values: apartment number, visit date as a short date string in
                            // the current culture, the whole returned text, and the DPE number.
                            string[] valeursChiffrage = {
                             zho.DPE_2020_BDD_Dossiers_Terrain_Chiffrage[indexChiffrage].Num_Appt_CCTP, zho.DPE_2020_BDD_Dossiers_Terrain_Chiffrage[indexChiffrage].dC_DateVisite.ToShortDateString(),
                                info, zho.DPE_2020_BDD_Dossiers_Terrain_Chiffrage[indexChiffrage].Num_Ademe_CCTP


                            };
                            Enregistrer_DossierTerrain(nomTable: "dpe_2020_bdd_dossiers_terrain_chiffrage",
                                donnees: valeursChiffrage, nbLignesDonnees: zho.DPE_2020_BDD_Dossiers_Terrain_Chiffrage.Count,
                                typeDonnees: typesChiffrage);
                        }
                    }
                }
            }

        }

        private Torlavo.Virtualisation.C_Z_DPE_2020_Zones_homogenes RetrouverZoneHomogeneParNumDpe(string numDpe)
        {
            // The null check keeps zones without a number from matching. FirstOrDefault gives null
            // when no zone matches, and with duplicate numbers the first in dictionary order wins.
            return C_Virtualisation.dictionnaireZones.Values.FirstOrDefault(zh => zh.DPE_2020_ADEME_Numero_Dpe != null && zh.DPE_2020_ADEME_Numero_Dpe == numDpe);
        }


        private void Enregistrer_DossierTerrain(string nomTable, object donnees, int nbLignesDonnees, string[] typeDonnees)
        {


            // On prépare les valeurs à enregistrer
            var pvValeurs = new C_Z_2020_Liste();
            var _with3 = pvValeurs;

            // Any donnees that is not a string array gives an empty value list instead of an
            // exception.
            foreach (string item in donnees as string[] ?? Array.Empty<string>())
                _with3.Add(item);

            var bddDPE_Dossier_Terrain = new Torlavo.Virtualisation.C_BDD_Virtualisation();
            // The database path is rebuilt on each call from the current login: base folder, then
            // Login_Concatene as a folder, then Login_Editable.db.
            bddDPE_Dossier_Terrain.Chemin_du_fichier_BDD = C_Environnement.getString_Torlavo_9_Virtualisation + bddDPE_Dossier_Terrain.Mdp_Virtualisation.Login_Concatene + @"\" + bddDPE_Dossier_Terrain.Mdp_Virtualisation.Login_Editable + ".db";

            // The table is identified by a SELECT on it, and the column types are passed as one
            // comma-separated string.
            bddDPE_Dossier_Terrain.Inserer_ou_remplacer_dans_table("SELECT * FROM " + nomTable, pvValeurs: pvValeurs.ToArray(), pvTypeChamps: string.Join(",", typeDonnees));

        }

    }
}
