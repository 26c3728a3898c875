/*
 * Holds one client dossier: its administrative data (Admin), its invoice lines, its payment lines
 * and its web admin data. Calculer_Total_Facture sums the invoice lines.
 * Calculer_Detail_ligne_Facture derives one line's HT, VAT and TTC amounts from a unit price
 * either before or after tax. ChargerLigneFacture and ChargerLignePaiement fill the lists from the
 * dossier's own base through C_Base_Dossier, or from the shared Facture_Devis database keyed by an
 * invoicing id or, if that is empty, a quote number. The invoicing-id path for invoice lines also
 * merges administrative fields from XML into the Admin passed in.
 */
using Torlavo.Facturation;
using Torlavo.Virtualisation;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
	public class C__Dossier
	{
		private C_Donnees_Dossier _Admin;

		private List<C_Donnees_Facture_Prestations> _LignesFacture;

		private List<C_Donnees_Facture_Paiements> _LignesPaiement;

		private C_DonneeAdminWeb _DonneeAdminWeb;

		public C_Donnees_Dossier Admin
		{
			get
			{
				return _Admin;
			}
			set
			{
				_Admin = value;
			}
		}

		public List<C_Donnees_Facture_Prestations> LignesFacture
		{
			get
			{
				return _LignesFacture;
			}
			set
			{
				_LignesFacture = value;
			}
		}

		public List<C_Donnees_Facture_Paiements> LignesPaiement
		{
			get
			{
				return _LignesPaiement;
			}
			set
			{
				_LignesPaiement = value;
			}
		}

		public C_DonneeAdminWeb DonneeAdminWeb
		{
			get
			{
				return _DonneeAdminWeb;
			}
			set
			{
				_DonneeAdminWeb = value;
			}
		}

		/// <summary>
		/// Resets all five outputs, then adds up each line's Total, Montant_HT, Montant_TVA and
		/// Qte_article. A null LignesFacture leaves every total at zero, and Detail_TVA_TXT comes
		/// back empty.
		/// </summary>
		public void Calculer_Total_Facture(ref string Detail_TVA_TXT, ref double Total_TTC, ref double Total_HT, ref double Total_TVA, ref double Total_Quantite)
		{
			Detail_TVA_TXT = "";
			Total_TTC = 0.0;
			Total_HT = 0.0;
			Total_TVA = 0.0;
			Total_Quantite = 0.0;

            if (LignesFacture != null)
            {
                foreach (C_Donnees_Facture_Prestations ligne in LignesFacture)
                {
                    // Each value is made text ("" + null gives ""), its commas are turned into
                    // dots, and it is read with Conversion.Val, which takes only a dot as the
                    // decimal mark. So "12,50" adds 12.5, "" adds 0, and "3 pcs" adds its leading
                    // number 3.
                    Total_TTC += Conversion.Val(("" + ligne.Total).Replace(",", "."));
                    Total_HT += Conversion.Val(("" + ligne.Montant_HT).Replace(",", "."));
                    Total_TVA += Conversion.Val(("" + ligne.Montant_TVA).Replace(",", "."));
                    Total_Quantite += Conversion.Val(("" + ligne.Qte_article).Replace(",", "."));
                }
            }
		}

		/// <summary>
		/// Uses the unit price before tax when travail_a_partir_du_HT is true, otherwise the unit
		/// price with tax; the percentage discount is applied to the line amount first, and only
		/// the three totals are written. HT example: 10 × 3 with a 10 discount and a 20 VAT rate
		/// gives HT 27, VAT 5.4, TTC 32.4. TTC example: 12 × 1, no discount, 20 rate gives TTC 12,
		/// VAT 2, HT 10.
		/// </summary>
		public void Calculer_Detail_ligne_Facture(ref bool travail_a_partir_du_HT, ref double PU_TTC, ref double PU_HT, ref double Tx_TVA, ref double Quantite, ref double Remise_Poucentage, ref double Total_HT, ref double Total_TVA, ref double Total_TTC)
		{
			if (travail_a_partir_du_HT)
			{
				Total_HT = PU_HT * Quantite * (1.0 - Remise_Poucentage / 100.0);
				Total_TVA = Total_HT * Tx_TVA / 100.0;
				Total_TTC = Total_HT + Total_TVA;
			}
			else
			{
				Total_TTC = PU_TTC * Quantite * (1.0 - Remise_Poucentage / 100.0);
				// Extracts the tax contained in a TTC amount as TTC × t / (1 + t), with t the rate
				// as a fraction, e.g. 12 × 0.2 / 1.2 = 2.
				Total_TVA = Total_TTC * Tx_TVA / 100.0 / (1.0 + Tx_TVA / 100.0);
				Total_HT = Total_TTC - Total_TVA;
			}
		}

		/// <summary>
		/// The dossier's own base, read by ChargerLigneFacture_via_SAV_Terrain, is chosen when
		/// ISLigneFacture_via_SAV_Terrain accepts the folder. Otherwise the invoicing id is tried
		/// before the quote number, and if both are empty nothing is loaded. __Admin must not be
		/// null, because its folder is read first.
		/// </summary>
		public void ChargerLigneFacture(string ID_FACTURATION_DES_FACTURES, string numero_devis, bool Autoriser_XML, C_Donnees_Dossier __Admin)
		{
			if (!ISLigneFacture_via_SAV_Terrain(__Admin.Rep_Absolu_dossier_client))
			{
				if (!string.IsNullOrEmpty(ID_FACTURATION_DES_FACTURES))
				{
					ChargerLigneFacture_via_Id_facturation(ID_FACTURATION_DES_FACTURES, Autoriser_XML, __Admin);
				}
				else if (!string.IsNullOrEmpty(numero_devis))
				{
					ChargerLigneFacture_via_num_devis(numero_devis);
				}
			}
			else
			{
				ChargerLigneFacture_via_SAV_Terrain(__Admin.Rep_Absolu_dossier_client);
			}
		}

		/// <summary>
		/// Looks up the FACTURATION row for the id and merges administrative fields only when such
		/// a row exists and Autoriser_XML is set. Both sides are pipe-separated field strings from
		/// C_Donnees_Dossier; Mettre_a_jour_champs_BDD_FROM_XML merges them and the result is
		/// written back into __Admin.
		/// </summary>
		private void ChargerLigneFacture_via_Id_facturation(string ID_FACTURATION_DES_FACTURES, bool Autoriser_XML, C_Donnees_Dossier __Admin)
		{
			// Tente la connection à la BDD Facture_Devis
			Database data_FACTURE_ET_DEVIS = Database.OpenDatabase(C__Global_Var.Base_Facture_Devis, false, false, C__Global_Var.Type_Access_DB);

            // Single quotes in the id are doubled so the value stays inside its SQL string
            // literal.
            using (DataTable DT_FACTURATION = new DataTable(data_FACTURE_ET_DEVIS, "SELECT * FROM FACTURATION WHERE ID_FACTURATION_DES_FACTURES = '" + ID_FACTURATION_DES_FACTURES.Replace("'", "''") + "'", null, "", ""))
            {
                if (DT_FACTURATION.MoveFirst())
                {
                    string Champs_classe_XML = "";
                    string Champs_classe_finale = "";
                    // When this dossier already holds an Admin, that Admin's XML field string is
                    // merged over the fields of __Admin.
                    if (_Admin != null)
                    {
                        Champs_classe_XML = "" + Conversions.ToString(_Admin.Champs_classe_XML());
                        Champs_classe_finale = "" + Conversions.ToString(__Admin.Champs_classe_Admin());
                        if (Autoriser_XML)
                        {
                            Mettre_a_jour_champs_BDD_FROM_XML(ref Champs_classe_finale, Champs_classe_XML);
                            __Admin.Recuperer_Champs_vers_classe_Admin(Champs_classe_finale);
                        }
                    }
					else
					{
						Champs_classe_finale = __Admin.Champs_classe_Admin();
						Champs_classe_XML = "";
						// cas 2 : dossier neuf : il faut lire les données contenus dans le fichier xml
						C_Donnees_Dossier c_Donnees_Dossier = new C_Donnees_Dossier();
						if (Autoriser_XML)
						{
							// The XML file name is appended directly to Rep_Absolu_dossier_client,
							// so that path must already end with a separator.
							c_Donnees_Dossier.Chargement_Donnee_Admin(__Admin.Rep_Absolu_dossier_client + "DONNEES_ADMINISTRATIVES.XML");

							Champs_classe_XML = c_Donnees_Dossier.Champs_classe_XML();

							Mettre_a_jour_champs_BDD_FROM_XML(ref Champs_classe_finale, Champs_classe_XML);

							__Admin.Recuperer_Champs_vers_classe_Admin(Champs_classe_finale);
						}
					}
				}
			}
		}

		/// <summary>
		/// Overlays the XML fields on the current ones, position by position. A non-empty XML field
		/// wins; an empty or missing one keeps the current value; XML fields beyond the current
		/// count are dropped. Example: current "a|b|c" and XML "|x" give "a|x|c". A null current
		/// string becomes "" and yields a single empty field.
		/// </summary>
		private void Mettre_a_jour_champs_BDD_FROM_XML(ref string Champs_classe_finale, string Champs_classe_XML)
		{
			string[] tableau_General = ("" + Champs_classe_finale).Split('|');
			string[] tableau_XML = ("" + Champs_classe_XML).Split('|');
			for (int i = 0; i <= tableau_General.Length - 1; i++)
			{
				if (i < tableau_XML.Length && !string.IsNullOrEmpty(tableau_XML[i]))
				{
					tableau_General[i] = tableau_XML[i];
				}
			}
			Champs_classe_finale = string.Join("|", tableau_General);
		}

		/// <summary>
		/// First maps the quote number to its invoice id through FACTURATION. It then replaces
		/// LignesFacture with one line per FACTURATION_PRESTATION row carrying that id, each tagged
		/// with the id in IDFactures_dans_la_facture. In both queries, the value replaces the
		/// placeholder word inside the quoted literal after its single quotes are doubled.
		/// </summary>
		private void ChargerLigneFacture_via_num_devis(string numero_devis)
		{
            // Tente la connection à la BDD Facture_Devis
            Database database = Database.OpenDatabase(C__Global_Var.Base_Facture_Devis, false, false, C__Global_Var.Type_Access_DB);

            // récupération du IDFactures_dans_la_facture
            string iDFactures_dans_la_facture;

            using (DataTable dataTable = new DataTable(database, Strings.Replace("SELECT * FROM FACTURATION WHERE ID_FACTURATION_NUM_DEVIS = 'numero_devis' ", "numero_devis", numero_devis.Replace("'", "''")), null, "", ""))
            {
                iDFactures_dans_la_facture = dataTable.Record.Item("ID_FACTURATION_DES_FACTURES").ToString();
            }

            // The list is replaced before reading, so an empty result leaves an empty list rather
            // than the previous lines.
            this.LignesFacture = new List<C_Donnees_Facture_Prestations>();
            database = Database.OpenDatabase(C__Global_Var.Base_Facture_Devis, false, false, C__Global_Var.Type_Access_DB);
            string text = Strings.Replace("SELECT * FROM FACTURATION_PRESTATION WHERE ID_FACTURATION_ID_PRESTA = 'iDFactures_dans_la_facture' ", "iDFactures_dans_la_facture", iDFactures_dans_la_facture.Replace("'", "''"));
            using (DataTable res = new DataTable(database, text, null, "", ""))
			{
                if (res.MoveFirst())
                {
                    do
                    {
                        var lignesFacture = LignesFacture;

                        C_Donnees_Facture_Prestations val = new C_Donnees_Facture_Prestations();
                        val.Clef = res.Record.Item("ID_FACTURATION_ID_PRESTA").ToString();
                        // These column names contain spaces and accented letters, and must match
                        // the table's names exactly.
                        val.Qte_article = res.Record.Item("Qté article").ToString();
                        val.Designation = Conversions.ToString(res.Record.Item("Désignation"));
                        val.Prix_unitaire_TTC = Conversions.ToString(res.Record.Item("Prix unitaire TTC"));
                        val.Montant_TVA = Conversions.ToString(res.Record.Item("Montant TVA"));
                        val.Taux_TVA = Conversions.ToString(res.Record.Item("Taux TVA"));
                        val.Total = Conversions.ToString(res.Record.Item("Total"));
                        val.Montant_HT = Conversions.ToString(res.Record.Item("Montant HT"));
                        val.Remise_Negociation = Conversions.ToString(res.Record.Item("Remise_Negociation"));
                        val.IDFactures_dans_la_facture = iDFactures_dans_la_facture;
                        lignesFacture.Add(val);
                    }
                    while (res.MoveNext());
                }
            }
		}

		public bool ISLigneFacture_via_SAV_Terrain(string Rep_Absolu_dossier_client)
		{
			return true;
		}

		public void ChargerLigneFacture_via_SAV_Terrain(string Rep_Absolu_dossier_client)
		{
			// The lines kept with the dossier, in its base (Sauvegarder_Partie_Admin_dans_Dossier_Terrain_direct).
			C_Base_Dossier.Charger(this, Rep_Absolu_dossier_client, Mdl_000_Virtualiser_Dossier_Client.Base_Dossier_Client, nameof(LignesFacture));
		}

		/// <summary>
		/// This method has no dossier-base branch, unlike ChargerLigneFacture;
		/// ChargerLignePaiement_via_SAV_Terrain has to be called directly for that. The invoicing
		/// id is tried before the quote number, and if both are empty nothing is loaded.
		/// </summary>
		public void ChargerLignePaiement(string ID_FACTURATION_DES_FACTURES, string numero_devis, bool Autoriser_XML, C_Donnees_Dossier __Admin)
		{
			if (!string.IsNullOrEmpty(ID_FACTURATION_DES_FACTURES))
			{
				// charge avec l'ID des facture dans le cas présent
				ChargerLignePaiement_via_Id_facturation(ID_FACTURATION_DES_FACTURES, Autoriser_XML, __Admin);
			}
			else if (!string.IsNullOrEmpty(numero_devis))
			{
				// charge avec le numero du devis
				ChargerLignePaiement_via_num_devis(numero_devis);
			}
		}

		/// <summary>
		/// Replaces LignesPaiement with one entry per distinct PAIEMENT_REGLEMENT_ID for this
		/// invoice id, in id order, through GROUP BY. Each entry gets the fixed designation
		/// "ancienne version" and the amount paid as text.
		/// </summary>
		private void ChargerLignePaiement_via_Id_facturation(string ID_FACTURATION_DES_FACTURES, bool Autoriser_XML, C_Donnees_Dossier __Admin)
		{
			LignesPaiement = new List<C_Donnees_Facture_Paiements>();

			string sql_string_1209 = "SELECT *, COUNT(PAIEMENT_REGLEMENT_ID) as compteur_de_paiement" + "\r\n" + "                                        FROM FACTURATION_PAIEMENT" + "\r\n" + "                                        WHERE FACTURATION_PAIEMENT.PAIEMENT_REGLEMENT_ID_FACTURATION = '" + ID_FACTURATION_DES_FACTURES.Replace("'", "''") + "'  " + "\r\n" + "                                        GROUP BY PAIEMENT_REGLEMENT_ID " + "\r\n" + "                                        ORDER BY PAIEMENT_REGLEMENT_ID";

			// Tente la connection à la BDD Facture_Devis
			Database dataBase = Database.OpenDatabase(C__Global_Var.Base_Facture_Devis, false, false, C__Global_Var.Type_Access_DB);
			using (DataTable DT_Paiement = new DataTable(dataBase, sql_string_1209, null, "", ""))
			{
				if (DT_Paiement.MoveFirst())
				{
					do
					{
						C_Donnees_Facture_Paiements item = new C_Donnees_Facture_Paiements
						{
							Clef = Conversions.ToString(DT_Paiement.Record.Item("PAIEMENT_REGLEMENT_ID")),
							Designation = "ancienne version",
							Montant_TTC = Conversions.ToString(DT_Paiement.Record.Item("PAIEMENT_REGLEMENT_MONTANT_PAYE"))
						};
						LignesPaiement.Add(item);
					}
					while (DT_Paiement.MoveNext());
				}
			}
		}

		/// <summary>
		/// Does the same as ChargerLignePaiement_via_Id_facturation after resolving the quote
		/// number to its invoice id in FACTURATION, as ChargerLigneFacture_via_num_devis does.
		/// </summary>
		private void ChargerLignePaiement_via_num_devis(string numero_devis)
		{
            // récupération du IDFactures_dans_la_facture
            Database dataBase = Database.OpenDatabase(C__Global_Var.Base_Facture_Devis, false, false, C__Global_Var.Type_Access_DB);

		    string iDFactures_dans_la_facture;

            using (DataTable dataTable = new DataTable(dataBase, Strings.Replace("SELECT * FROM FACTURATION WHERE ID_FACTURATION_NUM_DEVIS = 'numero_devis' ", "numero_devis", numero_devis.Replace("'", "''")), null, "", ""))
            {
                iDFactures_dans_la_facture = dataTable.Record.Item("ID_FACTURATION_DES_FACTURES").ToString();
            }

            LignesPaiement = new List<C_Donnees_Facture_Paiements>();

			string sql_string_1209 = "SELECT *, COUNT(PAIEMENT_REGLEMENT_ID) as compteur_de_paiement" + "\r\n" + "                                        FROM FACTURATION_PAIEMENT" + "\r\n" + "                                        WHERE FACTURATION_PAIEMENT.PAIEMENT_REGLEMENT_ID_FACTURATION = '" + iDFactures_dans_la_facture.Replace("'", "''") + "'  " + "\r\n" + "                                        GROUP BY PAIEMENT_REGLEMENT_ID" + "\r\n" + "                                        ORDER BY PAIEMENT_REGLEMENT_ID";

            dataBase = Database.OpenDatabase(C__Global_Var.Base_Facture_Devis, false, false, C__Global_Var.Type_Access_DB);
            using (DataTable DT_Paiement = new DataTable(dataBase, sql_string_1209, null, "", ""))
            {
                if (DT_Paiement.MoveFirst())
                {
                    do
                    {
                        var lignesPaiement = LignesPaiement;

                        C_Donnees_Facture_Paiements val = new C_Donnees_Facture_Paiements();
                        val.Clef = Conversions.ToString(DT_Paiement.Record.Item("PAIEMENT_REGLEMENT_ID"));
                        val.Designation = "ancienne version";
                        val.Montant_TTC = Conversions.ToString(DT_Paiement.Record.Item("PAIEMENT_REGLEMENT_MONTANT_PAYE"));
                        lignesPaiement.Add(val);
                    }
                    while (DT_Paiement.MoveNext());
                }
            }
		}

		/// <summary>
		/// Reads only LignesPaiement from the dossier's base; ChargerLigneFacture_via_SAV_Terrain
		/// is its counterpart for LignesFacture.
		/// </summary>
		public void ChargerLignePaiement_via_SAV_Terrain(string Rep_Absolu_dossier_client)
		{
			C_Base_Dossier.Charger(this, Rep_Absolu_dossier_client, Mdl_000_Virtualiser_Dossier_Client.Base_Dossier_Client, nameof(LignesPaiement));
		}
	}
}
