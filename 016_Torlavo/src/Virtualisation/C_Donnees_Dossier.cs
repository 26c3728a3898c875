/*
 * Loads one dossier into the Fiche_Bien record inherited from C_Donnees_Dossier_Var. Data comes
 * first from the central database and then from the identity text file Ident_Dossier.txt in the
 * client folder's RECUP_INFO_ORIGINE subfolder, so values found in the file replace those from the
 * database. ChargerDossierNo is the entry point: ChargerDossierNo_FROM_BDD runs its queries over
 * one connection, then ChargerDossierNo_FROM_XML copies fixed pipe-separated positions of the file
 * onto the same fields. When updating is allowed, the file is backed up, reparsed through
 * ChargerDossierNo_FROM_XML_Terrain, rewritten, and restored from the backup if the write fails.
 * The loaders catch and log failures in their query and parsing steps rather than throwing, so a
 * failure can leave Fiche_Bien partly filled.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlClient;
using System.Data.SQLite;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Torlavo.Virtualisation.Properties;
using MySql.Data.MySqlClient;
using Serilog;

namespace Torlavo.Virtualisation
{
    public class C_Donnees_Dossier : C_Donnees_Dossier_Var
    {
        public string Date_Impression;

        /// <summary>
        /// id_Dossier selects the tb_diag_dossier row. With Autoriser_MAJ_XML false, the database
        /// load is simply followed by the text-file load. With true, the file is also re-parsed,
        /// written back and reloaded, or created from current data when it is missing.
        /// </summary>
        public void ChargerDossierNo(string Chemin_bdd_centrale, int id_Dossier, bool Autoriser_MAJ_XML = false)
        {
            Debug.WriteLine("-- Chargement " + id_Dossier + " --");
            // The database load must come first, so that the text-file load can overwrite the same
            // fields with the file's values.
            this.ChargerDossierNo_FROM_BDD(Chemin_bdd_centrale, id_Dossier);
            if (Autoriser_MAJ_XML == false)
            {
                // Does nothing if Fiche_Bien is null or the file is absent, in which case the
                // database values stand.
                this.ChargerDossierNo_FROM_XML(this.No_dossier);
            }

            else
            {
                // Rep_Absolu_dossier_client is concatenated as is, so it must already end with a
                // backslash or the subfolder name fuses with the folder name.
                string UnNomDeFichier_ChampsIdent = this.Rep_Absolu_dossier_client + @"RECUP_INFO_ORIGINE\Ident_Dossier.txt";
                string UnNomDeFichier_ChampsIdent_Sauvegarde = this.Rep_Absolu_dossier_client + @"RECUP_INFO_ORIGINE\Ident_Dossier_bkp.txt";

                //--- on sauvegarde temporairement le fichier à mettre à jour en .txt_bkp
                try { File.Copy(UnNomDeFichier_ChampsIdent, UnNomDeFichier_ChampsIdent_Sauvegarde, true); } catch { }
                // Set only when restoring the backup after a failed write also fails; the backup
                // file is then kept on disk as the only intact copy.
                bool Conserver_Sauvegarde = false;

                //si le fichier existe, on met à jour les données venant du xml pour compléter celles manquantes  //BDD/MAJ
                if (this.ChargerDossierNo_FROM_XML_Terrain(this.Rep_Absolu_dossier_client))
                {
                    string Champs_classe_XML, Champs_classe_finale;

                    UnNomDeFichier_ChampsIdent = this.Rep_Absolu_dossier_client + @"RECUP_INFO_ORIGINE\Ident_Dossier.txt";

                    // The result of liste_colonnes on the base class's file name is passed to the
                    // update step as its second argument.
                    Champs_classe_XML = liste_colonnes("C_Donnees_Dossier_Var.cs");
                    Champs_classe_finale = System.IO.File.ReadAllText(UnNomDeFichier_ChampsIdent);

                    // Champs_classe_finale is passed by ref, so the text written back below is
                    // whatever it holds after this call.
                    this.Mettre_a_jour_champs_BDD_FROM_XML(ref Champs_classe_finale, Champs_classe_XML);

                    //On met à jour le fichier d'origine avec les nouvelles écritures.
                    StreamWriter streamWriter = null;
                    // Write errors are logged and the file is restored from the backup before the
                    // finally block reloads it.
                    try
                    {
                        // Overwrites the file (append false) in UTF-16 little-endian with a
                        // byte-order mark (Encoding.Unicode), whatever its previous encoding.
                        streamWriter = new StreamWriter(UnNomDeFichier_ChampsIdent, false, System.Text.Encoding.Unicode);
                        streamWriter.Write(Champs_classe_finale);
                        streamWriter.Close();
                    }
                    catch (Exception ex)
                    {
                        Log.Error(ex, "Torlavo.Virtualisation");
                        // Disposing the half-written writer releases its file handle, so the
                        // restore copy on the next line can overwrite the file.
                        try { streamWriter?.Dispose(); } catch { }
                        // Copies the backup back over the damaged file. If this copy fails too,
                        // the flag stops the backup from being deleted below.
                        try { File.Copy(UnNomDeFichier_ChampsIdent_Sauvegarde, UnNomDeFichier_ChampsIdent, true); }
                        catch { Conserver_Sauvegarde = true; }
                    }
                    finally
                    {
                        // Runs whether or not the write succeeded, so Fiche_Bien is reloaded from
                        // whatever file is now on disk, new or restored.
                        this.ChargerDossierNo_FROM_XML(this.No_dossier);
                    }
                }
                else if (!File.Exists(UnNomDeFichier_ChampsIdent))
                {
                    //si le fichier existe pas, on le SAVE
                    C_BDD_toXML oBDD_toXML = new C_BDD_toXML();
                    // Creates the identity file from the current data when it does not exist.
                    oBDD_toXML.Saveto_txt_Ident_dossier(this.Rep_Absolu_dossier_client);
                    //Il faut recharger le dossier pour avoir les ID pour les SAVE.
                    C_Donnees_Dossier_Var Dossier = new C_Donnees_Dossier_Var();
                    // The reload goes through a new C_Donnees_Dossier_Var instance rather than
                    // this one. It is reached only when the terrain parse failed and no file
                    // exists; if the parse failed but a file exists, neither branch runs.
                    Dossier.ChargerDossierNo_FROM_XML(this.No_dossier);
                }

                // The backup is removed unless a failed write could not be undone, so it usually
                // only lasts for the duration of this call; a failure before this point can leave
                // it behind.
                if (!Conserver_Sauvegarde)
                {
                    // File.Delete does not throw for a missing file, so this is harmless when the
                    // backup copy was never made.
                    try { File.Delete(UnNomDeFichier_ChampsIdent_Sauvegarde); }
                    catch { }
                }
            }
        }

        /// <summary>
        /// The lasting effect on this object is the final call, which re-parses the client folder's
        /// identity file and refreshes Champs_dossier_ToutesLesClasses and No_dossier.
        /// </summary>
        private void Mettre_a_jour_champs_BDD_FROM_XML(ref string Champs_classe_finale, string Champs_classe_XML)
        {
            C_Donnees_Dossier_Var Dossier_BDD_old = new C_Donnees_Dossier_Var();
            C_Donnees_Dossier_Var Dossier_XML_old = new C_Donnees_Dossier_Var();
            C_Donnees_Dossier_Var Dossier_XML_terrain = new C_Donnees_Dossier_Var();

            Dossier_BDD_old.ChargerDossierNo_FROM_XML(this.No_dossier);
            Dossier_XML_old.ChargerDossierNo_FROM_XML(this.No_dossier);
            Dossier_XML_terrain.ChargerDossierNo_FROM_XML_Terrain(this.Rep_Absolu_dossier_client);

            this.ChargerDossierNo_FROM_XML_Terrain(this.Rep_Absolu_dossier_client);
        }

        /// <summary>
        /// Parses Ident_Dossier.txt from the folder's RECUP_INFO_ORIGINE subfolder through
        /// C_BDD_toXML.ReadFrom_txt_Ident_dossier and stores the result. Returns true only when
        /// both parsing and reading No_dossier succeed; otherwise it logs the exception and returns
        /// false. ChargerDossierNo uses false, together with a missing file, to decide to create
        /// the file.
        /// </summary>
        public bool ChargerDossierNo_FROM_XML_Terrain(string Rep_Absolu_dossier_client)
        {
            try
            {
                C_BDD_toXML oBDD_toXML = new C_BDD_toXML();

                Champs_dossier_ToutesLesClasses oChamps_dossier_ToutesLesClasses = oBDD_toXML.ReadFrom_txt_Ident_dossier(Rep_Absolu_dossier_client + "RECUP_INFO_ORIGINE\\");

                // Assigned before No_dossier is read, so a null result or a null
                // _Donnees_generales still replaces the previous value before the exception is
                // caught and false is returned.
                Champs_dossier_ToutesLesClasses = oChamps_dossier_ToutesLesClasses;

                // This number is the key ChargerDossierNo later passes to
                // ChargerDossierNo_FROM_XML.
                No_dossier = Champs_dossier_ToutesLesClasses._Donnees_generales.No_dossier;
                return true;
            }
            catch (Exception ex)
            {
                Log.Error(ex, "Torlavo.Virtualisation");
                return false;
            }
        }

        /// <summary>
        /// Reads the identity file as a list of lines and copies fixed fields of lignes[0], [17],
        /// [21], [24] and [25], each split on '|', into Fiche_Bien. It returns quietly when
        /// Fiche_Bien is null or the file is missing. A short line or missing field throws inside
        /// the try; the error is logged, fields set before that point keep their new values, and
        /// the rest keep their database values.
        /// </summary>
        public void ChargerDossierNo_FROM_XML(string id_Dossier)
        {
            var oFiche_Bien = Fiche_Bien;
            if (oFiche_Bien == null)
                return;

            // A null folder becomes an empty string, which gives a path relative to the current
            // directory.
            var repAdresse = (Rep_Absolu_dossier_client ?? string.Empty) + @"RECUP_INFO_ORIGINE\";
            var FichierAdresse = repAdresse + "Ident_Dossier.txt";

            if (!File.Exists(FichierAdresse))
                return;

            C_BDD_toXML oBDD_toXML = new C_BDD_toXML();
            // This call is outside the try, so its own failures reach the caller. Index 25 is used
            // below, so the file needs at least 26 lines; fewer lines raise an exception that is
            // caught below.
            var lignes = oBDD_toXML.lire_ligne_de_txt_Ident_xml(FichierAdresse);

            try
            {
                //--------Bloc Dossier
                string[] Donnees_du_dossier_a_importer = lignes[21].Split('|');

                // int.Parse throws on non-numeric text, which aborts the whole block before any
                // other field is set.
                oFiche_Bien.No_dossier = int.Parse(Donnees_du_dossier_a_importer[0]);
                oFiche_Bien.Entreprise = Donnees_du_dossier_a_importer[4];
                oFiche_Bien.Entreprise_Adresse = Donnees_du_dossier_a_importer[5];

                var entrepriseAdresse = oFiche_Bien.Entreprise_Adresse;
                // The last five characters of the address are taken as the postcode; for example,
                // a 30-character address yields characters 25 to 29. A null address or one shorter
                // than five characters gives an empty string.
                oFiche_Bien.Entreprise_Code_Postal = entrepriseAdresse != null && 5 <= entrepriseAdresse.Length ? ((entrepriseAdresse.Substring(entrepriseAdresse.Length - 5, 5)) ?? string.Empty) : string.Empty;
                oFiche_Bien.Bureau_Site_Tutelle = Donnees_du_dossier_a_importer[6];
                oFiche_Bien.A_l_attention_de___Tutelle = Donnees_du_dossier_a_importer[7];
                oFiche_Bien.Validé_par = Donnees_du_dossier_a_importer[8];
                oFiche_Bien.Commanditaire_Tutelle = Donnees_du_dossier_a_importer[9];
                oFiche_Bien.Commanditante_Tutelle_a_l_attention_de = Donnees_du_dossier_a_importer[10];
                oFiche_Bien.Commanditante_Tutelle_Adresse = Donnees_du_dossier_a_importer[11];

                var commanditaireAdresse = oFiche_Bien.Commanditante_Tutelle_Adresse;
                oFiche_Bien.Commanditante_Tutelle_Code_Postal = commanditaireAdresse != null && 5 <= commanditaireAdresse.Length ? ((commanditaireAdresse.Substring(commanditaireAdresse.Length - 5, 5)) ?? string.Empty) : string.Empty;
                // bool.TryParse ignores case and accepts only true or false, so TRUE gives true,
                // while text such as OUI or an empty field gives false.
                oFiche_Bien.N_Prop_Readressé_oui_non = bool.TryParse(Donnees_du_dossier_a_importer[12].ToUpperInvariant(), out var N_Prop_Readressé_oui_non) && N_Prop_Readressé_oui_non;
                oFiche_Bien.Adresse_facturation = Donnees_du_dossier_a_importer[13];
                oFiche_Bien.Date_Emission = Donnees_du_dossier_a_importer[14];
                oFiche_Bien.Date_Validation = Donnees_du_dossier_a_importer[15];
                oFiche_Bien.Date_Imposée = Donnees_du_dossier_a_importer[16];
                oFiche_Bien.Date_Envoi = Donnees_du_dossier_a_importer[17];
                oFiche_Bien.Observations___Strategie_d_approche = Donnees_du_dossier_a_importer[18];
                // Field 19 is skipped. A non-numeric field 20 gives ID 0 rather than an exception.
                oFiche_Bien.ID = int.TryParse(Donnees_du_dossier_a_importer[20], out var ID) ? ID : 0;

                string[] Donnees_du_dossier_a_importer_bis = lignes[0].Split('|');

                oFiche_Bien.Designation_bien_Type1 = Donnees_du_dossier_a_importer_bis[1];
                oFiche_Bien.Designation_bien_Type2 = Donnees_du_dossier_a_importer_bis[2];
                oFiche_Bien.Designation_bien_Batiment = Donnees_du_dossier_a_importer_bis[3];
                oFiche_Bien.Designation_bien_Niveau = Donnees_du_dossier_a_importer_bis[4];
                oFiche_Bien.Designation_bien_Escalier = Donnees_du_dossier_a_importer_bis[5];
                oFiche_Bien.Designation_bien_Local = Donnees_du_dossier_a_importer_bis[6];
                oFiche_Bien.Designation_bien_Adresse = Donnees_du_dossier_a_importer_bis[7];
                oFiche_Bien.Designation_bien_Commune = Donnees_du_dossier_a_importer_bis[8];
                // This fixed empty string, like those for Proprietaire_Code_postal,
                // NGE__Affaire_etudiee_N and the comment field below, overwrites the value the
                // database load stored.
                oFiche_Bien.Designation_bien_Code_postal = string.Empty;
                oFiche_Bien.Designation_bien_N_Etat_des_lieux = Donnees_du_dossier_a_importer_bis[9];
                oFiche_Bien.Partie_Bien___Partie_visitee_Annee_construction = Donnees_du_dossier_a_importer_bis[10];
                oFiche_Bien.Partie_Bien___Partie_visitee_Anciennete = Donnees_du_dossier_a_importer_bis[11];
                oFiche_Bien.Partie_Bien___Partie_visitee_Numero_cadastre = Donnees_du_dossier_a_importer_bis[12];
                oFiche_Bien.Partie_Bien___Partie_visitee_Type_installation = Donnees_du_dossier_a_importer_bis[13];
                oFiche_Bien.Partie_Bien___Partie_visitee_Reference_compteur_EI = Donnees_du_dossier_a_importer_bis[14];
                oFiche_Bien.Partie_Bien___Partie_visitee_Localisation = Donnees_du_dossier_a_importer_bis[15];
                oFiche_Bien.RT__Strategie_0_False_True__IlyaRT_Prestation = bool.TryParse(Donnees_du_dossier_a_importer_bis[18], out var RT__Strategie_0_False_True__IlyaRT_Prestation) && RT__Strategie_0_False_True__IlyaRT_Prestation;
                oFiche_Bien.NGE__Affaire_etudiee_N = string.Empty;
                // ToUpperInvariant is called on the element, so this line of the file needs at
                // least 22 fields; otherwise it throws and the rest of the block is skipped.
                oFiche_Bien.N_Ligne = Donnees_du_dossier_a_importer_bis[21].ToUpperInvariant();

                string[] Donnees_du_dossier_a_importer_17 = lignes[17].Split('|');

                oFiche_Bien.Proprietaire_Nom = Donnees_du_dossier_a_importer_17[5];
                oFiche_Bien.Proprietaire_Prenom = Donnees_du_dossier_a_importer_17[4];
                oFiche_Bien.Proprietaire_Adresse = Donnees_du_dossier_a_importer_17[6];
                oFiche_Bien.Proprietaire_Code_postal = string.Empty;
                oFiche_Bien.Proprietaire_Commune = Donnees_du_dossier_a_importer_17[7];
                oFiche_Bien.Proprietaire_Telephone_fixe = Donnees_du_dossier_a_importer_17[3];
                oFiche_Bien.Proprietaire_Telephone_portable = Donnees_du_dossier_a_importer_17[8];
                oFiche_Bien.Proprietaire_Mail = Donnees_du_dossier_a_importer_17[9];

                // In lignes[24], fields 3 to 10 and 12 to 15 hold the first and second joint
                // contacts plus the order number, VAT flag and attached document; field 11 is
                // skipped.
                string[] Donnees_du_dossier_a_importer_24Joints = lignes[24].Split('|');

                oFiche_Bien.Intervenant_en_joint_N1_Nom = Donnees_du_dossier_a_importer_24Joints[3];
                oFiche_Bien.Intervenant_en_joint_N1_Prenom = Donnees_du_dossier_a_importer_24Joints[4];
                oFiche_Bien.Intervenant_en_joint_N1_Telephone = Donnees_du_dossier_a_importer_24Joints[5];
                oFiche_Bien.Intervenant_en_joint_N1_Mail = Donnees_du_dossier_a_importer_24Joints[6];
                oFiche_Bien.Intervenant_en_joint_N2_Nom = Donnees_du_dossier_a_importer_24Joints[7];
                oFiche_Bien.NPage1_fin_N_Commande = Donnees_du_dossier_a_importer_24Joints[8];
                oFiche_Bien.TVA_applicable__oui____non = Donnees_du_dossier_a_importer_24Joints[9];
                // Replaces the NGE or ITVL code that the database load derived from
                // tb_prestations.
                oFiche_Bien.Document_technique_joint = Donnees_du_dossier_a_importer_24Joints[10];
                oFiche_Bien.Commentaire_a_onglet___suite_diag_INFO_DOS_ = string.Empty;
                oFiche_Bien.Adresse_contact_intervenant_en_joint = Donnees_du_dossier_a_importer_24Joints[12];
                oFiche_Bien.Intervenant_en_joint_N2_Prenom = Donnees_du_dossier_a_importer_24Joints[13];
                oFiche_Bien.Intervenant_en_joint_N2_Telephone = Donnees_du_dossier_a_importer_24Joints[14];
                oFiche_Bien.Intervenant_en_joint_N2_Mail = Donnees_du_dossier_a_importer_24Joints[15];

                string[] Donnees_du_dossier_a_importer_25Joints = lignes[25].Split('|');

                oFiche_Bien.Intervenant_en_joint_N3_Nom = Donnees_du_dossier_a_importer_25Joints[2];
                oFiche_Bien.Intervenant_en_joint_N3_Prenom = Donnees_du_dossier_a_importer_25Joints[3];
                oFiche_Bien.Intervenant_en_joint_N3_Telephone = Donnees_du_dossier_a_importer_25Joints[4];
                oFiche_Bien.Intervenant_en_joint_N3_Mail = Donnees_du_dossier_a_importer_25Joints[5];
            }
            catch (Exception ex)
            {
                Log.Error(ex, "Torlavo.Virtualisation");
            }
        }

        /// <summary>
        /// Runs up to four queries in turn over one connection built from Chemin_bdd_centrale:
        /// tb_diag_dossier for the dossier and property fields, tb_maitre_ouvrage for the owner
        /// through the row's id_data, tb_prestations for the attached-document code, and tb_joints
        /// for up to three contacts. The last three run only when the first query found a row. The
        /// provider is MySQL when S_IsMySQL is set and SQLite otherwise.
        /// </summary>
        public void ChargerDossierNo_FROM_BDD(string Chemin_bdd_centrale, int id_Dossier)
        {
            C_Donnees_Dossier_Var oFiche_Bien = this.Fiche_Bien;

            if (oFiche_Bien == null)
                return;

            DbDataReader oDbDataReader = null;
            DbConnection dbconnectionWithADOnet = null;
            DbCommand dbcommand = null;
            DbTransaction oTransaction = null;
            DbProviderFactory dbProviderFactory = null;

            string sql;
            // AvecAntislash, taken from Fn_BDD_H.Concat, decides below whether the dossier number
            // is quoted in the first query.
            bool AvecAntislash = Fn_BDD_H.Concat("", "\\", ""), AvecAccent = Fn_BDD_H.Concat("", "'", "");
            // Doubles every backslash in the path before it reaches the connection setup.
            Chemin_bdd_centrale = Chemin_bdd_centrale.Replace(@"\", @"\\");
            try
            {
                dbProviderFactory = Fn_BDD_H.SetupAdoConfig(S_IsMySQL ? C_Glo_LibMySQLdbProviderName : C_Glo_LibSQLiteVS2008dbProviderName);
                dbconnectionWithADOnet = Fn_BDD_H.SetupConnectionWithADOnet(ref dbProviderFactory, Chemin_bdd_centrale);

                // With id 42, the quoted form gives N___Dossier='42' and the other gives
                // N___Dossier=42. id_Dossier is an int, so only digits and a minus sign can enter
                // the SQL text.
                if (AvecAntislash)
                {
                    AvecAntislash = false;
                    sql = "SELECT * FROM tb_diag_dossier where (N___Dossier='" + id_Dossier + "')";
                }
                else
                {
                    AvecAntislash = true;
                    sql = "SELECT * FROM tb_diag_dossier where (N___Dossier=" + id_Dossier + ")";
                }
                Debug.WriteLine("-- sql:" + sql + " --");

                List<SqlParameter> myListSqlParameter = new List<SqlParameter>();

                dbcommand = Fn_BDD_H.CreateCommandWithADOnet(ref dbProviderFactory, dbconnectionWithADOnet, sql, ref oTransaction, ref myListSqlParameter);
                oDbDataReader = dbcommand.ExecuteReader();

                Debug.WriteLine("-- DbDataReader oDbDataReader --");
                // This test uses S_IsSQLITE, not S_IsMySQL. A reader that does not match the flag
                // makes the cast throw, and the exception is logged below.
                if (this.S_IsSQLITE)
                {
                    SQLiteDataReader oDataReader = (SQLiteDataReader)oDbDataReader;
                }
                else
                {
                    MySqlDataReader oMySqlDataReader = (MySqlDataReader)oDbDataReader;
                }

                // Only the first matching row is read. With no row, no field is touched and the
                // other three queries are skipped.
                if (oDbDataReader.HasRows)
                {
                    //tb_diag_dossier
                    //-------------
                    oDbDataReader.Read();

                    oFiche_Bien.No_dossier = Fn_BDD_H.GetField_i("N___Dossier", ref oDbDataReader);

                    oFiche_Bien.Reference_L32___LGT_1_ = Fn_BDD_H.GetField_s("Reference_affaire_long", ref oDbDataReader);
                    oFiche_Bien.Reference_L20___LGT_2_ = Fn_BDD_H.GetField_s("Reference_affaire_moyen", ref oDbDataReader);
                    oFiche_Bien.Reference_L10___LGT_3_ = Fn_BDD_H.GetField_s("Reference_affaire_court", ref oDbDataReader);

                    oFiche_Bien.Entreprise = Fn_BDD_H.GetField_s("Donnees_societe", ref oDbDataReader);
                    oFiche_Bien.Entreprise_Adresse = Fn_BDD_H.GetField_s("Donnees_societe_Adresse", ref oDbDataReader);

                    string sEntreprise_Adresse = oFiche_Bien.Entreprise_Adresse;
                    // Same five-character postcode rule as the text loader, except that here a
                    // null or short address leaves the previous Entreprise_Code_Postal unchanged
                    // instead of clearing it.
                    if (sEntreprise_Adresse != null && 5 <= sEntreprise_Adresse.Length)
                    {
                        oFiche_Bien.Entreprise_Code_Postal = 0 < sEntreprise_Adresse.Length ? (sEntreprise_Adresse.Substring(sEntreprise_Adresse.Length - 5, 5)) : "";
                    }
                    oFiche_Bien.Bureau_Site_Tutelle = Fn_BDD_H.GetField_s("bureausite", ref oDbDataReader);

                    oFiche_Bien.A_l_attention_de___Tutelle = Fn_BDD_H.GetField_s("attentionciviledela", ref oDbDataReader);
                    oFiche_Bien.Validé_par = Fn_BDD_H.GetField_s("validepar", ref oDbDataReader);
                    oFiche_Bien.Commanditaire_Tutelle = Fn_BDD_H.GetField_s("Commanditaire", ref oDbDataReader);
                    oFiche_Bien.Commanditante_Tutelle_a_l_attention_de = Fn_BDD_H.GetField_s("Commanditaire_A_Attention_", ref oDbDataReader);
                    oFiche_Bien.Commanditante_Tutelle_Adresse = Fn_BDD_H.GetField_s("Commanditaire_Adresse", ref oDbDataReader);

                    string sCommanditante_Tutelle_Adresse = oFiche_Bien.Commanditante_Tutelle_Adresse;
                    if (sCommanditante_Tutelle_Adresse != null && 5 <= sCommanditante_Tutelle_Adresse.Length)
                    {
                        oFiche_Bien.Commanditante_Tutelle_Code_Postal = 0 < sCommanditante_Tutelle_Adresse.Length ? (sCommanditante_Tutelle_Adresse.Substring(sCommanditante_Tutelle_Adresse.Length - 5, 5)) : "";
                    }

                    bool bEn_recommande = Fn_BDD_H.GetField_b("Recommande", ref oDbDataReader);

                    bool bSuite_Adresse_proprietaire = Fn_BDD_H.GetField_b("Suite_Adresse_proprietaire", ref oDbDataReader);
                    oFiche_Bien.N_Prop_Readressé_oui_non = (bSuite_Adresse_proprietaire == true);

                    oFiche_Bien.Adresse_facturation = Fn_BDD_H.GetField_s("AdresseFacturation", ref oDbDataReader);

                    oFiche_Bien.Date_Emission = Fn_BDD_H.GetField_s("date_Emission", ref oDbDataReader);
                    oFiche_Bien.Date_Validation = Fn_BDD_H.GetField_s("date_validation", ref oDbDataReader);
                    oFiche_Bien.Date_Imposée = Fn_BDD_H.GetField_s("Date_imposee", ref oDbDataReader);
                    oFiche_Bien.Date_Envoi = Fn_BDD_H.GetField_s("date_envoi", ref oDbDataReader);

                    oFiche_Bien.Observations___Strategie_d_approche = Fn_BDD_H.GetField_s("strategie_approche", ref oDbDataReader);
                    oFiche_Bien.ID = Fn_BDD_H.GetField_i("ID", ref oDbDataReader);

                    //-------------
                    //tb_diag_bien
                    //-------------

                    oFiche_Bien.Designation_bien_Type1 = Fn_BDD_H.GetField_s("BienImmobilierType1", ref oDbDataReader);
                    oFiche_Bien.Designation_bien_Type2 = Fn_BDD_H.GetField_s("BienImmobilierType2", ref oDbDataReader);

                    oFiche_Bien.Designation_bien_Batiment = Fn_BDD_H.GetField_s("BIM", ref oDbDataReader);
                    oFiche_Bien.Designation_bien_Niveau = Fn_BDD_H.GetField_s("bien_niveau", ref oDbDataReader);
                    oFiche_Bien.Designation_bien_Escalier = Fn_BDD_H.GetField_s("bien_escalier", ref oDbDataReader);
                    oFiche_Bien.Designation_bien_Local = Fn_BDD_H.GetField_s("LOC", ref oDbDataReader);
                    oFiche_Bien.Designation_bien_Adresse = Fn_BDD_H.GetField_s("Adresse_Designation", ref oDbDataReader);
                    oFiche_Bien.Designation_bien_Commune = Fn_BDD_H.GetField_s("Commune_du_bien", ref oDbDataReader);
                    oFiche_Bien.Designation_bien_Code_postal = Fn_BDD_H.GetField_s("CodePostal", ref oDbDataReader);
                    oFiche_Bien.Designation_bien_N_Etat_des_lieux = Fn_BDD_H.GetField_s("NumEtat_Lieux", ref oDbDataReader);

                    oFiche_Bien.Partie_Bien___Partie_visitee_Annee_construction = Fn_BDD_H.GetField_s("Annee_construction", ref oDbDataReader);
                    oFiche_Bien.Partie_Bien___Partie_visitee_Anciennete = Fn_BDD_H.GetField_s("Anciennete", ref oDbDataReader);
                    oFiche_Bien.Partie_Bien___Partie_visitee_Numero_cadastre = Fn_BDD_H.GetField_s("Num_Cadastre", ref oDbDataReader);
                    oFiche_Bien.Partie_Bien___Partie_visitee_Type_installation = Fn_BDD_H.GetField_s("TypeInstallation", ref oDbDataReader);
                    oFiche_Bien.Partie_Bien___Partie_visitee_Reference_compteur_EI = Fn_BDD_H.GetField_s("ReferenceCompteurElecInt", ref oDbDataReader);
                    oFiche_Bien.Partie_Bien___Partie_visitee_Localisation = Fn_BDD_H.GetField_s("Localisation", ref oDbDataReader);

                    oFiche_Bien.RT__Strategie_0_False_True__IlyaRT_Prestation = Fn_BDD_H.GetField_b("IlyaRT", ref oDbDataReader);

                    // Read as text because it is matched as a quoted string in the owner query.
                    string Id_data = Fn_BDD_H.GetField_s("id_data", ref oDbDataReader);

                    oFiche_Bien.NGE__Affaire_etudiee_N = "";

                    //-------------
                    //tb_maitre_ouvrage
                    //-------------
                    oDbDataReader.Close();
                    // Reader and connection are closed before each follow-up query. ExecuteReader
                    // needs an open connection, so each later query relies on
                    // CreateCommandWithADOnet reopening it; otherwise it throws and is logged.
                    dbconnectionWithADOnet.Close();

                    // Single quotes are doubled so that a value such as O'X becomes O''X and stays
                    // inside the literal. A null id becomes empty and matches only an empty id.
                    string Id_data_echappe = (Id_data ?? string.Empty).Replace("'", "''");
                    if (S_IsMySQL)
                    {
                        // MySQL also treats backslash as an escape character inside string
                        // literals, so it is doubled too; SQLite does not, so the other branch
                        // leaves it.
                        sql = "SELECT * FROM tb_maitre_ouvrage where (id='" + Id_data_echappe.Replace("\\", "\\\\") + "')";
                    }
                    else
                    {
                        sql = "SELECT * FROM tb_maitre_ouvrage where (id='" + Id_data_echappe + "')";
                    }

                    Debug.WriteLine("-- sql:" + sql + " --");
                    myListSqlParameter = new List<SqlParameter>();

                    dbcommand = Fn_BDD_H.CreateCommandWithADOnet(ref dbProviderFactory, dbconnectionWithADOnet, sql, ref oTransaction, ref myListSqlParameter);
                    oDbDataReader = dbcommand.ExecuteReader();

                    if (oDbDataReader.HasRows)
                    {
                        oDbDataReader.Read();

                        // le nom et prenom le propriétaire.
                        oFiche_Bien.Proprietaire_Nom = Fn_BDD_H.GetField_s("Nom", ref oDbDataReader);
                        oFiche_Bien.Proprietaire_Prenom = Fn_BDD_H.GetField_s("Prenom", ref oDbDataReader);

                        oFiche_Bien.Proprietaire_Adresse = Fn_BDD_H.GetField_s("Adresse", ref oDbDataReader);
                        oFiche_Bien.Proprietaire_Code_postal = Fn_BDD_H.GetField_s("CodePostal", ref oDbDataReader);
                        oFiche_Bien.Proprietaire_Commune = Fn_BDD_H.GetField_s("Commune", ref oDbDataReader);
                        oFiche_Bien.Proprietaire_Telephone_fixe = Fn_BDD_H.GetField_s("Tel", ref oDbDataReader);
                        oFiche_Bien.Proprietaire_Telephone_portable = Fn_BDD_H.GetField_s("GSM", ref oDbDataReader);
                        oFiche_Bien.Proprietaire_Mail = Fn_BDD_H.GetField_s("Mail", ref oDbDataReader);
                    }

                    //-------------
                    //tb_prestations
                    //-------------
                    oDbDataReader.Close();
                    dbconnectionWithADOnet.Close();
                    // Uses the No_dossier read back from tb_diag_dossier, not the argument. It is
                    // an int, so no escaping is needed.
                    sql = "SELECT * FROM tb_prestations where (N_dossier=" + oFiche_Bien.No_dossier + ")";

                    Debug.WriteLine("-- sql:" + sql + " --");
                    myListSqlParameter = new List<SqlParameter>();

                    dbcommand = Fn_BDD_H.CreateCommandWithADOnet(ref dbProviderFactory, dbconnectionWithADOnet, sql, ref oTransaction, ref myListSqlParameter);
                    oDbDataReader = dbcommand.ExecuteReader();

                    // Default code, kept when there is no prestation row or when FindIfExist,
                    // which is checked only for the first row's IDProduit, returns false.
                    oFiche_Bien.Document_technique_joint = "NGE";
                    if (oDbDataReader.HasRows)
                    {
                        oDbDataReader.Read();
                        string IDProduit = Fn_BDD_H.GetField_s("IDProduit", ref oDbDataReader);

                        if (Fn_BDD_H.FindIfExist(dbconnectionWithADOnet, sql, "RT IADS", "id_produit", IDProduit) == true)
                        {
                            oFiche_Bien.Document_technique_joint = "ITVL";
                        }
                    }

                    oDbDataReader.Close();
                    dbconnectionWithADOnet.Close();
                    sql = "SELECT * FROM tb_joints where (Dossier=" + oFiche_Bien.No_dossier + ")";

                    Debug.WriteLine("-- sql:" + sql + " --");
                    myListSqlParameter = new List<SqlParameter>();

                    dbcommand = Fn_BDD_H.CreateCommandWithADOnet(ref dbProviderFactory, dbconnectionWithADOnet, sql, ref oTransaction, ref myListSqlParameter);
                    oDbDataReader = dbcommand.ExecuteReader();

                    if (oDbDataReader.HasRows)
                    {
                        // Rows fill contact slots in the order the database returns them, since
                        // the query has no ORDER BY. Rows after the third are read but match no
                        // case.
                        int iCompteur = 0;
                        while (oDbDataReader.Read())
                        {
                            switch (iCompteur)
                            {
                                case 0:
                                    oFiche_Bien.Intervenant_en_joint_N1_Nom = Fn_BDD_H.GetField_s("Nom", ref oDbDataReader);
                                    oFiche_Bien.Intervenant_en_joint_N1_Prenom = Fn_BDD_H.GetField_s("Prenom", ref oDbDataReader);
                                    oFiche_Bien.Intervenant_en_joint_N1_Telephone = Fn_BDD_H.GetField_s("Telephone", ref oDbDataReader);
                                    oFiche_Bien.Intervenant_en_joint_N1_Mail = Fn_BDD_H.GetField_s("Mail", ref oDbDataReader);
                                    break;
                                // The second row also supplies the order number, VAT flag and
                                // contact address, the same extras the text loader takes from
                                // lignes[24].
                                case 1:
                                    oFiche_Bien.Intervenant_en_joint_N2_Nom = Fn_BDD_H.GetField_s("Nom", ref oDbDataReader);
                                    oFiche_Bien.NPage1_fin_N_Commande = Fn_BDD_H.GetField_s("Num_Cmd", ref oDbDataReader);
                                    oFiche_Bien.TVA_applicable__oui____non = Fn_BDD_H.GetField_s("TVA", ref oDbDataReader);
                                    oFiche_Bien.Adresse_contact_intervenant_en_joint = Fn_BDD_H.GetField_s("CP_VILLE", ref oDbDataReader);
                                    oFiche_Bien.Intervenant_en_joint_N2_Prenom = Fn_BDD_H.GetField_s("Prenom", ref oDbDataReader);
                                    oFiche_Bien.Intervenant_en_joint_N2_Telephone = Fn_BDD_H.GetField_s("Telephone", ref oDbDataReader);
                                    oFiche_Bien.Intervenant_en_joint_N2_Mail = Fn_BDD_H.GetField_s("Mail", ref oDbDataReader);
                                    break;
                                case 2:
                                    oFiche_Bien.Intervenant_en_joint_N3_Nom = Fn_BDD_H.GetField_s("Nom", ref oDbDataReader);
                                    oFiche_Bien.Intervenant_en_joint_N3_Prenom = Fn_BDD_H.GetField_s("Prenom", ref oDbDataReader);
                                    // The third contact's telephone comes from Tel_port, not
                                    // Telephone as for the first two.
                                    oFiche_Bien.Intervenant_en_joint_N3_Telephone = Fn_BDD_H.GetField_s("Tel_port", ref oDbDataReader);
                                    oFiche_Bien.Intervenant_en_joint_N3_Mail = Fn_BDD_H.GetField_s("Mail", ref oDbDataReader);
                                    break;
                            }
                            iCompteur++;
                        }
                    }

                }

                // Also reached when no dossier row was found.
                dbconnectionWithADOnet.Close();
            }
            catch (Exception ex)
            {
                // A failed query, cast or field read is logged and swallowed, and Fiche_Bien keeps
                // whatever was assigned so far.
                Log.Error(ex, "Torlavo.Virtualisation");
            }
        }

        /// <summary>
        /// Delegates to C_BDD_toXML.Ajouter_un_log_BDD. The dossier goes by ref to this method's
        /// own parameter, so a reassignment there never reaches the caller's variable.
        /// </summary>
        public void Ajouter_un_log(string Type_de_log, C_Donnees_Dossier _C_Donnees_Dossier)
        {
            C_BDD_toXML ooBDD_toXML = new C_BDD_toXML();

            ooBDD_toXML.Ajouter_un_log_BDD(Type_de_log, ref _C_Donnees_Dossier);
        }
    }
}
