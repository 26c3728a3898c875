using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_LDiag;
using Xunit;
using static Torlavo.Fonction_Communes.Mdl_Operations_Fichiers;

namespace Torlavo.Tests.Part016
{
    /// <summary>016's common functions, as the programs and the other parts call them.</summary>
    public class Part016FonctionsCommunesTests
    {
        static string Dossier()
        {
            string d = Path.Combine(Path.GetTempPath(), "t016_" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            return d;
        }

        static string Lire_partage(string fichier)
        {
            using (var flux = new FileStream(fichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var lecteur = new StreamReader(flux))
                return lecteur.ReadToEnd();
        }

        [Fact]
        public void A_settings_file_is_written_into_a_new_folder_and_read_back()
        {
            string fichier = Dossier() + "Param" + Path.DirectorySeparatorChar + "config.txt";
            Chargement_Sauvegarde_txt.Sauver_fichier_txt_tr(fichier, "<Lock>C:\\verrou</Lock>");
            Assert.Equal("\"<Lock>C:\\verrou</Lock>\"", File.ReadAllText(fichier));
            Assert.Equal("<Lock>C:\\verrou</Lock>", Chargement_Sauvegarde_txt.Charger_fichier_txt_tr(fichier));
            Assert.Equal("\"<Lock>C:\\verrou</Lock>\"", Chargement_Sauvegarde_txt.Charger_fichier_txt_tr(fichier, false, true));
            Assert.Equal("", Chargement_Sauvegarde_txt.Charger_fichier_txt_tr(fichier + ".absent"));
        }

        [Fact]
        public void The_parts_of_a_path_keep_the_separator_of_the_folder()
        {
            Assert.Equal("C:\\Diag\\", Selectionner_repertoire_d_un_fichier("C:\\Diag\\TalleFen.exe"));
            Assert.Equal("/opt/diag/", Selectionner_repertoire_d_un_fichier("/opt/diag/TalleFen.exe"));
            Assert.Equal("TalleFen", Selectionner_fichier_nom_sans_extension("C:\\Diag\\TalleFen.exe"));
            Assert.Equal("rapport.tar", Selectionner_fichier_nom_sans_extension("/a/rapport.tar.gz"));
            Assert.Equal("xlsx", Selectionner_fichier_extension("C:\\x\\Classeur.xlsx"));
            Assert.Equal("", Selectionner_fichier_extension("C:\\x.y\\LISEZMOI"));
            Assert.Equal("C:\\Diag\\", SecuriteAntiSlashAbsent("C:\\Diag", true));
            Assert.Equal("C:\\Diag\\", SecuriteAntiSlashAbsent("C:\\Diag\\", true));
            Assert.Equal("/srv/verrou/", SecuriteAntiSlashAbsent("/srv/verrou", false));
        }

        [Fact]
        public void Files_are_copied_moved_and_deleted_over_what_stands_there()
        {
            string d = Dossier();
            Assert.True(Creer_dossier(d + "temporaires"));
            string a = d + "a.txt", b = d + "temporaires" + Path.DirectorySeparatorChar + "b.txt";
            File.WriteAllText(a, "neuf");
            File.WriteAllText(b, "ancien");
            Assert.True(FO_FileCopy(a, b));
            Assert.Equal("neuf", File.ReadAllText(b));
            File.WriteAllText(a, "deplace");
            Assert.True(FO_FileMove(a, b));
            Assert.False(FO_FileExists(a));
            Assert.Equal("deplace", File.ReadAllText(b));
            File.SetAttributes(b, FileAttributes.ReadOnly);
            Assert.True(Supprimer_delete_fichier(b, true));
            Assert.False(FO_FileExists(b));
            // A copy from a file that is not there fails and says so in the log.
            Assert.False(FO_FileCopy(d + "absent.txt", b));
        }

        [Fact]
        public void An_error_is_logged_and_its_record_saved_with_the_error_logs()
        {
            string marque = "erreur-" + Guid.NewGuid().ToString("N");
            Assert.False(Mdl_Debug.Message_erreur(" -> Erreur: " + marque));
            Assert.True(Mdl_Debug.Message_erreur(marque + "-suite", new InvalidOperationException("cause"), 2, false, "", true));
            string dossier = SerilogBootstrapper.LogFolder;
            Assert.True(SerilogBootstrapper.IsEnabled, SerilogBootstrapper.DisableReason);
            string journal = Path.Combine(dossier, "torlavo-" + DateTime.Now.ToString("yyyyMMdd") + ".log");
            string texte = Lire_partage(journal);
            Assert.Contains(marque, texte);
            Assert.Contains("InvalidOperationException: cause", texte);

            C_Debug.Sauvegarder_les_log_d_erreur();
            string erreurs = Lire_partage(Path.Combine(dossier, "erreurs_" + DateTime.Now.ToString("yyyyMMdd") + ".txt"));
            Assert.Contains(marque + "-suite", erreurs);
        }

        [Fact]
        public void Text_helpers_split_replace_and_test_fields()
        {
            Assert.Equal("largeur", Mdl_Fonction_Communes.Extraire_parie_1_champ(" largeur : 12,5 ", ":"));
            Assert.Equal("12,5", Mdl_Fonction_Communes.Extraire_parie_2_champ(" largeur : 12,5 ", ":"));
            Assert.Equal("sans", Mdl_Fonction_Communes.Extraire_parie_1_champ("sans", ";"));
            Assert.Equal("", Mdl_Fonction_Communes.Extraire_parie_2_champ("sans", ";"));
            Assert.Equal("b", Mdl_Fonction_Communes.Extraire_parie_2_champ_partant_de_la_fin("a[0].b", "[0]."));
            Assert.Equal("x%0Ay", Mdl_Fonction_Communes.Remplacer("x\r\ny", Mdl_Fonction_Communes.vbcr_vbnet(), "%0A"));
            Assert.Equal("un $ DEUX", Mdl_Fonction_Communes.Remplacer("un a DEUX", "A", "$", false));
            Assert.Equal("Feuil", Mdl_Fonction_Communes.substring_left("Feuille1", 5));
            Assert.Equal(" ", Mdl_Fonction_Communes.substring_left("", 30));
            Assert.True(Mdl_Fonction_Communes.Tester_champ_numerique_dbl("1 208,5", false));
            Assert.False(Mdl_Fonction_Communes.Tester_champ_numerique_dbl("0", false));
            Assert.False(Mdl_Fonction_Communes.Tester_champ_numerique_dbl("douze", true));
            Assert.False(Mdl_Fonction_Communes.Verif_si_champ_contient("-silence", "-auto"));
            Assert.True(Mdl_Fonction_Communes.Verif_si_champ_contient("TalleFen -auto", "-auto"));
            Assert.Equal("", Mdl_Fonction_Communes.Filtre_string_Nothing(DBNull.Value));
            Assert.Equal(12.5, Mdl_Math_Fonctions_diverses.Filtre_numerique_dbl("12,5"));
        }

        /// <summary>Shows the combo input box, lets <paramref name="saisir"/> act on it once shown, returns its answer.</summary>
        static string Repondre(Action<Form> saisir, string defaut = "Maison")
        {
            var minuteur = new Timer { Interval = 200 };
            minuteur.Tick += (o, e) =>
            {
                var boite = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Type de bien");
                if (boite == null) return;
                minuteur.Stop();
                saisir(boite);
            };
            minuteur.Start();
            string[] choix = { "Maison", "Appartement" };
            return Inputbox_main.Message_Inputbox("Type ?", "Type de bien", defaut, C_type_inputbox.Combo, ref choix);
        }

        [Fact]
        public void The_combo_input_box_returns_what_was_typed_and_refuses_an_empty_entry()
        {
            bool refusee = false;
            Assert.Equal("Garage", Repondre(boite =>
            {
                var saisie = boite.Controls.OfType<ComboBox>().Single();
                var valider = (Button)boite.Controls[2];
                saisie.Text = "";
                valider.PerformClick();
                refusee = boite.Visible && saisie.BackColor == System.Drawing.Color.Red;
                saisie.Text = "Garage";
                valider.PerformClick();
            }));
            Assert.True(refusee);
            // Cancelled, the box answers its default entry.
            Assert.Equal("Maison", Repondre(boite => ((Button)boite.Controls[3]).PerformClick()));
        }

        [Fact]
        public void Spreadsheet_columns_are_named_and_numbered_both_ways()
        {
            Assert.Equal("A", Mdl_Excel.Transfomer_num_colonne_en_nom_A_Z(1));
            Assert.Equal("Z", Mdl_Excel.Transfomer_num_colonne_en_nom_A_Z(26));
            Assert.Equal("AA", Mdl_Excel.Transfomer_num_colonne_en_nom_A_Z(27));
            Assert.Equal("ZZ", Mdl_Excel.Transfomer_num_colonne_en_nom_A_Z(702));
            Assert.Equal("AAA", Mdl_Excel.Transfomer_num_colonne_en_nom_A_Z(703));
            Assert.Equal(703, Mdl_Excel.Transfomer_nom_colonne_A_Z_en_numero("aaa"));
            Assert.Equal(28, Mdl_Excel.Transfomer_nom_colonne_A_Z_en_numero("AB"));
        }
        [Fact]
        public void The_logs_window_lists_the_last_action_of_each_log_and_filters_them_by_type()
        {
            string dossier = Path.Combine(Application.StartupPath, "Logs_" + Fonction_Communes.C_GetAppVersion.GetAppVersionFormated());
            Directory.CreateDirectory(dossier);
            File.WriteAllLines(Path.Combine(dossier, "Logs_1.txt"), new[] { "2024-05-08 | OM | id1 | F0 | D0 | vieux", "2024-05-09 | OM | id1 | F1 | D1 | {x}" });
            File.WriteAllText(Path.Combine(dossier, "Logs_2.txt"), "2024-05-10 | EM | id2 | F2 | D2 | y");
            File.WriteAllText(Path.Combine(dossier, "Logs_2_Pointeur.txt"), "ignore");
            try
            {
                using (var fenetre = new Frm_Logs_logiciel())
                {
                    fenetre.Show();
                    Assert.Equal(new[] { " id1 ", " id2 " }, fenetre.DTGV.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells[2].Value).OrderBy(v => v));
                    fenetre.Chk_OM.Checked = true;
                    fenetre.Btn_Filtrer.PerformClick();
                    Assert.Equal(" F1 ", Assert.Single(fenetre.DTGV.Rows.Cast<DataGridViewRow>()).Cells[4].Value);
                    // Two types checked: the rows of either type are listed.
                    fenetre.Chk_EM.Checked = true;
                    fenetre.Btn_Filtrer.PerformClick();
                    Assert.Equal(new[] { " F1 ", " F2 " }, fenetre.DTGV.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells[4].Value).OrderBy(v => v));
                }
            }
            finally { Directory.Delete(dossier, true); }
        }

        [Fact]
        public void The_available_update_is_taken_from_the_settings_and_kept_for_the_upgrade()
        {
            LIC_SETTINGS.Fichier = Dossier() + "Settings.txt";
            LIC_SETTINGS.Save("Release", "V_Stable_7|http://127.0.0.1/installe|http://127.0.0.1/lance|Notes");
            Globals.GB___DOSSIER_13_Server = true;
            using (var fenetre = new Frm_MAJ_disponibles())
            {
                fenetre.Show();
                fenetre.Chk_Ne_plus_afficher_apres_MAJ.Checked = true;
            }
            string[] lignes = File.ReadAllLines(LIC_SETTINGS.Fichier);
            Assert.Contains("UpgradeServer=http://127.0.0.1/installe", lignes);
            Assert.Contains("UpgradeServer_tr=http://127.0.0.1/lance", lignes);
            Assert.Contains("UpdateLater=1", lignes);
            Assert.Contains("FORM_MAJ_DISPO_SHOW=2", lignes);
        }

        [Fact]
        public void The_keyboard_works_out_what_was_typed()
        {
            using (var clavier = new Frm_Clavier_ES())
            {
                clavier.Show();
                clavier.Txt_Clavier.Text = "2+3*4,5";
                clavier.Btn_calculer.PerformClick();
                Assert.Equal("15.5", clavier.Txt_Clavier.Text.Replace(',', '.'));
            }
        }

        [Fact]
        public void An_unknown_activation_key_is_refused()
        {
            string complete = "", texte = "", jeton = "";
            Assert.Equal("0001", Mdl_Gestion_Licence.Demande_activation("LIC-INCONNUE", ref complete, ref texte, ref jeton, "", "Logiciel"));
            Assert.Equal("", Mdl_Gestion_Licence.Verifier_Clef_Moteur("LIC-INCONNUE", "A", ""));
        }
        [Fact]
        public void The_same_text_encrypted_twice_with_one_passphrase_gives_two_texts_that_both_decrypt()
        {
            using (var c = new ClassC())
            {
                string premier = c.Encrypt("Dupont 12 rue des Lilas", "phrase du poste");
                string second = c.Encrypt("Dupont 12 rue des Lilas", "phrase du poste");
                Assert.NotEqual(premier, second);
                Assert.Equal("Dupont 12 rue des Lilas", c.Decrypt(premier, "phrase du poste"));
                Assert.Equal("Dupont 12 rue des Lilas", c.Decrypt(second, "phrase du poste"));
                // A text written before the IV went with it (the fixed IV) still reads.
                Assert.Equal("Dupont 12 rue des Lilas", c.Decrypt("yXv8ViclvZdPDpnILsqLo4JYgkvqknM56R4FJMxe36M=", "phrase du poste"));
            }
        }

        [Fact]
        public void A_file_encrypted_with_one_key_is_not_given_back_as_decrypted_with_another()
        {
            string d = Dossier();
            Directory.CreateDirectory(d);
            File.WriteAllText(d + "releve.txt", "Dupont 12 rue des Lilas");
            C_Crypto.Enc_Fichier_AES256(d + "releve.txt", d + "releve.aes", "clef du poste", false);
            Assert.Equal(d + "releve.clair", C_Crypto.Decr_Fichier_AES256(d + "releve.aes", d + "releve.clair", "clef du poste", false));
            Assert.Equal("Dupont 12 rue des Lilas", File.ReadAllText(d + "releve.clair"));
            Assert.Equal("", C_Crypto.Decr_Fichier_AES256(d + "releve.aes", d + "autre.clair", "autre clef", false));
        }

        [Fact]
        public void A_folder_is_zipped_with_a_password_and_unzipped_only_with_it()
        {
            string d = Dossier(), source = Path.Combine(d, "source");
            Directory.CreateDirectory(Path.Combine(source, "photos"));
            File.WriteAllText(Path.Combine(source, "a.txt"), "A");
            File.WriteAllText(Path.Combine(source, "photos", "b.txt"), "B");
            Assert.True(Mdl_Compression_ACEZip.ZIPPER_un_dossier(d + "dossier.zip", source, true, "secret"));
            string message = "";
            Assert.False(Mdl_Compression_ACEZip.DEZIPPER_un_dossier(d + "dossier.zip", d + "faux", true, "autre", ref message));
            Assert.NotEqual("", message);
            Assert.True(Mdl_Compression_ACEZip.DEZIPPER_un_dossier(d + "dossier.zip", d + "copie", true, "secret", ref message));
            Assert.Equal("B", File.ReadAllText(Path.Combine(d, "copie", "photos", "b.txt")));
        }

        [Fact]
        public void A_window_takes_the_texts_of_the_language_and_keeps_those_the_table_lacks()
        {
            using (var fenetre = new Frm_Changer_Langue())
            {
                fenetre.Traduction(C_Langues_Logiciel.C_Langue_Logiciel.Espagnol);
                Assert.Equal(("Cambiar idioma", "Seleccionar", "Idioma"), (fenetre.Text, fenetre.Btn_selectionner.Text, fenetre.DTGV_Langue_Valeur.HeaderText));
                fenetre.Traduction(C_Langues_Logiciel.C_Langue_Logiciel.Francais);
                Assert.Equal(("Changer de langue", "Sélectionner", "Pays"), (fenetre.Text, fenetre.Btn_selectionner.Text, fenetre.DTGV_Pays_Value.HeaderText));
                fenetre.PictureBox_FR.Text = "drapeau";
                fenetre.Traduction(C_Langues_Logiciel.C_Langue_Logiciel.Anglais);
                Assert.Equal("drapeau", fenetre.PictureBox_FR.Text);
            }
        }

        [Fact]
        public void The_language_window_sets_the_language_and_country_checked_and_shows_its_texts_in_it()
        {
            try
            {
                using (var fenetre = new Frm_Changer_Langue())
                {
                    fenetre.Show();
                    Assert.Equal(new object[] { true, false, false }, fenetre.DTGV_Langue.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[0].Value));
                    var clic = typeof(Frm_Changer_Langue).GetMethod("DTGV_Langue_CellContentClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
                    clic.Invoke(fenetre, new object[] { fenetre.DTGV_Langue, new DataGridViewCellEventArgs(0, 1) });
                    typeof(Frm_Changer_Langue).GetMethod("DTGV_Pays_CellContentClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                        .Invoke(fenetre, new object[] { fenetre.DTGV_Pays, new DataGridViewCellEventArgs(1, 1) });
                    Assert.Equal(new object[] { false, true, false }, fenetre.DTGV_Langue.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[0].Value));
                    fenetre.Btn_selectionner.PerformClick();
                    Assert.Equal(C_Langues_Logiciel.C_Langue_Logiciel.Anglais, C_Langues_Logiciel.Langue_Programme);
                    Assert.Equal(C_Langues_Logiciel.C_Pays_Logiciel.USA, C_Langues_Logiciel.Pays_Programme);
                    Assert.Equal(("Change language", DialogResult.OK), (fenetre.Text, fenetre.DialogResult));
                }
            }
            finally
            {
                C_Langues_Logiciel.Langue_Programme = C_Langues_Logiciel.C_Langue_Logiciel.Francais;
                C_Langues_Logiciel.Pays_Programme = C_Langues_Logiciel.C_Pays_Logiciel.France;
            }
        }

        [Fact]
        public void The_performance_window_sums_up_the_durations_of_each_procedure_traced()
        {
            string sep = Module3.Envoi.separateur[0];
            Module3.Envoi.tab_interne.Clear();
            Module3.Envoi.tab_interne.Add(new System.Collections.Generic.Dictionary<string, string> { { "Compteur", "1" }, { "Info", "Charger: 1" + sep + "Sauver: 3" } });
            Module3.Envoi.tab_interne.Add(new System.Collections.Generic.Dictionary<string, string> { { "Compteur", "2" }, { "Info", "Charger: 5" } });
            using (var fenetre = new Frm_Performance())
            {
                fenetre.Show();
                fenetre.Button2.PerformClick();
                var grille = fenetre.DataGridView1;
                int charger = grille.Columns["Charger"].Index, sauver = grille.Columns["Sauver"].Index, n = grille.Rows.Count;
                // The rows from the end: count, mean, maximum, minimum.
                Assert.Equal(new object[] { 2.0, 3.0, 5.0, 1.0 }, Enumerable.Range(1, 4).Select(i => grille[charger, n - i].Value));
                Assert.Equal(new object[] { 1.0, 3.0, 3.0, 3.0 }, Enumerable.Range(1, 4).Select(i => grille[sauver, n - i].Value));
                Assert.Equal(System.Drawing.Color.FromArgb(255, 0, 0), grille[charger, n - 1].Style.BackColor);
                Assert.Equal(System.Drawing.Color.Empty, grille[sauver, n - 1].Style.BackColor);
            }
        }
    }
}
