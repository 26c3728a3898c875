' Shows a grid of contacts taken from one of three sources (the application's client records, the
' Outlook address book, or an Excel file in the client folder) and writes the grid's rows back to
' any of them. Each source loader clears the grid, fills the same named columns, and ticks its own
' menu item while unticking the other two. Rows loaded from the client records carry their
' C_Contact object in Tag, and the import step uses that to tell updated records from new ones.
' Every method shares one error handler: it shows the message and then resumes at the statement
' after the one that failed, so a failing step is skipped rather than ending the method.
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_LDiag.Mdl_Gestion_des_Formulaires_et_protection
Imports Torlavo.Virtualisation
Imports Torlavo.Fonction_Communes.Mdl_Fonction_de_classes
Friend Class Frm_Import_Exports_Carnet_Adresse

    ''' <summary>
    ''' Window title captured on the first import and passed to the save routine on every later
    ''' import.
    ''' </summary>
    Dim _nom_fenetre_originale As String = ""

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        On Error GoTo l0

        ' The licence key is set before InitializeComponent, so it is already in place when the
        ' designer code creates the VIBlend controls.
        VIBlend.Utilities.Licensing.LicenseContent = C_Init_Composant_VBlend.licence_key

        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ' Initialisation des contrôles du formulaire

        Gestion_Formulaire_et_protection(Me, True, True, True, True)
        Exit Sub

l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        ' Resume Next continues with the statement after the failed one, so if InitializeComponent
        ' raises an error, Gestion_Formulaire_et_protection still runs.
        Resume Next

    End Sub
    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
        On Error GoTo l0
        ' With no active language the form keeps its designer texts.
        If _Langue = C_Langues_Logiciel.C_Langue_Logiciel.Aucune_langue_active Then Exit Sub
        Mdl_Traduction.Traduction_Frm_Import_Exports(Me)

        Exit Sub
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub
    Private Sub Frm_Detail_contact_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo l0
        ' The record list must be built first because Charge_liste_contact reads
        ' Donnees_Dossiers_Clients straight away.
        Liste_Donnees_Dossiers_Clients.Creer_Donnees_Dossiers_Clients()
        Charge_liste_contact()

        Exit Sub
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next

    End Sub

    ''' <summary>
    ''' Always reaches Return True, because the handler resumes instead of leaving early; the
    ''' callers in this class ignore the result.
    ''' </summary>
    Friend Function Charge_liste_contact() As Boolean
        On Error GoTo l0

        DTGV_liste_contact_rensanor.Rows.Clear()
        For iii As Integer = 0 To Liste_Donnees_Dossiers_Clients.Donnees_Dossiers_Clients.Count - 1
            Dim mon_contact As C_Contact = Liste_Donnees_Dossiers_Clients.Donnees_Dossiers_Clients.Item(iii)
            ' Records with an empty id are not shown; for example, 5 records with one empty id
            ' give 4 grid rows.
            If mon_contact.id_contact = "" Then Continue For
            DTGV_liste_contact_rensanor.Rows.Add()
            ' Rows.Add appends at the end, so Count - 1 is the index of the row just added.
            Dim numero_ligne As Integer = DTGV_liste_contact_rensanor.Rows.Count - 1
            Dim ligne = DTGV_liste_contact_rensanor.Rows.Item(numero_ligne)
            ligne.Cells(C_Type_Societe.Name).Value = mon_contact.type_societe
            ligne.Cells(C_nom_societe.Name).Value = mon_contact.nom_societe
            ligne.Cells(C_prenom_contact.Name).Value = mon_contact.prenom_contact
            ligne.Cells(C_adresse_client.Name).Value = mon_contact.adresse_client
            ligne.Cells(C_cp_client.Name).Value = mon_contact.cp_client
            ligne.Cells(C_ville_client.Name).Value = mon_contact.ville_client
            ligne.Cells(C_telephone.Name).Value = mon_contact.telephone
            ligne.Cells(C_tel_port.Name).Value = mon_contact.tel_port
            ligne.Cells(C_email_client.Name).Value = mon_contact.email_client
            ligne.Cells(C_entete_client.Name).Value = mon_contact.entete_client
            ligne.Cells(C_adresse_ste.Name).Value = mon_contact.adresse_ste
            ligne.Cells(C_cp_ste.Name).Value = mon_contact.cp_ste
            ligne.Cells(C_ville_ste.Name).Value = mon_contact.ville_ste
            ligne.Cells(C_fax_client.Name).Value = mon_contact.fax_client
            ligne.Cells(C_compte_client_facturation.Name).Value = mon_contact.compte_client_facturation
            ligne.Cells(C_Conditions_paiement.Name).Value = mon_contact.Conditions_paiement
            ' The Backoffice column shows email_ste here, and the import writes that column back
            ' to email_ste, so the value survives a load and save.
            ligne.Cells(C_Backoffice.Name).Value = mon_contact.email_ste
            ligne.Cells(C_RefExterne.Name).Value = mon_contact.ref_externe
            ' The Tag holds the record object itself; the import uses it to update this record in
            ' place instead of creating a copy.
            ligne.Tag = mon_contact

        Next
        FermerConnexionAll()
        Return True
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Function

    Private Sub ContactOutlookToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactOutlookToolStripMenuItem.Click
        On Error GoTo l0

        ' The three source items act as a single choice: only the source currently shown stays
        ' ticked.
        ContactOutlookToolStripMenuItem.Checked = True
        ContactTORLAVOToolStripMenuItem.Checked = False
        ContactExcelToolStripMenuItem.Checked = False

        Dim mon_carnet_adesse As New MsOutlook.ClassMsOutlook.CarnetAdresse
        ' Export fills ContactList, which is read below; if it stays Nothing, the grid keeps its
        ' previous rows even though the menu ticks have already moved to Outlook.
        mon_carnet_adesse.Export()


        If Not mon_carnet_adesse.ContactList Is Nothing Then
            DTGV_liste_contact_rensanor.Rows.Clear()
            For Each mon_contact As Torlavo.MsOutlook.ClassMsOutlook.CarnetAdresse.Contact In mon_carnet_adesse.ContactList

                ' An entry is skipped only when both names are empty; one with just a company name
                ' is still listed.
                If mon_contact.CompanyName = "" And mon_contact.FullName = "" Then Continue For
                ' Tag stays empty and the type, header, company address, billing, payment, back
                ' office and reference columns stay blank, so importing these rows creates new
                ' records.
                DTGV_liste_contact_rensanor.Rows.Add()
                Dim numero_ligne As Integer = DTGV_liste_contact_rensanor.Rows.Count - 1
                Dim ligne = DTGV_liste_contact_rensanor.Rows.Item(numero_ligne)
                ligne.Cells(C_nom_societe.Name).Value = mon_contact.CompanyName
                ligne.Cells(C_prenom_contact.Name).Value = mon_contact.FullName
                ligne.Cells(C_adresse_client.Name).Value = mon_contact.BusinessAddress
                ligne.Cells(C_cp_client.Name).Value = mon_contact.BusinessAddressPostalCode
                ligne.Cells(C_ville_client.Name).Value = mon_contact.BusinessAddressCity
                ligne.Cells(C_telephone.Name).Value = mon_contact.BusinessTelephoneNumber
                ligne.Cells(C_tel_port.Name).Value = mon_contact.MobileTelephoneNumber
                ligne.Cells(C_email_client.Name).Value = mon_contact.Email1Address
                ligne.Cells(C_fax_client.Name).Value = mon_contact.BusinessFaxNumber
            Next
        End If


        Exit Sub
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub

    Private Sub ContactTORLAVOToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactTORLAVOToolStripMenuItem.Click
        On Error GoTo l0

        ContactOutlookToolStripMenuItem.Checked = False
        ContactTORLAVOToolStripMenuItem.Checked = True
        ContactExcelToolStripMenuItem.Checked = False
        Charge_liste_contact()
        Exit Sub
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub

    Private Sub ContactExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactExcelToolStripMenuItem.Click
        On Error GoTo l0
        ' This empty table is replaced by the table that the loader returns.
        Dim contact_excel As New System.Data.DataTable("ContactExcel")
        contact_excel = Torlavo.ExportExcelCalc.Mdl_Fonctions_Excel.Charger_fichier_Excel(
            Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Repertoire_racine + Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Sous_Repertoire, "", 1, 2, False)
        ' Headers are mapped from the current language to C_Contact names so the lookups below by
        ' name, such as "type_societe", find them; a missing column raises an error and the
        ' handler skips only that one cell.
        Traduire_Column_Names_dt_export_from_Langue_Courrante(contact_excel, C_Contact.List_columns())
        ' An empty sheet returns before the grid is cleared or the ticks change, so the previously
        ' shown rows stay.
        If contact_excel.Rows.Count < 1 Then Exit Sub

        DTGV_liste_contact_rensanor.Rows.Clear()
        ContactOutlookToolStripMenuItem.Checked = False
        ContactTORLAVOToolStripMenuItem.Checked = False
        ContactExcelToolStripMenuItem.Checked = True
        For iii As Integer = 0 To contact_excel.Rows.Count - 1
            For iiii As Integer = 0 To contact_excel.Columns.Count - 1
                ' Nothing and DBNull are replaced with "" in the table itself, so each value
                ' copied into the grid is at least an empty string.
                If contact_excel.Rows(iii).Item(iiii) Is Nothing Then contact_excel.Rows(iii).Item(iiii) = ""
                If contact_excel.Rows(iii).Item(iiii) Is DBNull.Value Then contact_excel.Rows(iii).Item(iiii) = ""
            Next
            DTGV_liste_contact_rensanor.Rows.Add()
            Dim numero_ligne As Integer = DTGV_liste_contact_rensanor.Rows.Count - 1
            Dim ligne = DTGV_liste_contact_rensanor.Rows.Item(numero_ligne)
            ligne.Cells(C_Type_Societe.Name).Value = contact_excel.Rows.Item(iii).Item("type_societe")
            ligne.Cells(C_nom_societe.Name).Value = contact_excel.Rows.Item(iii).Item("nom_societe")
            ligne.Cells(C_prenom_contact.Name).Value = contact_excel.Rows.Item(iii).Item("prenom_contact")
            ligne.Cells(C_adresse_client.Name).Value = contact_excel.Rows.Item(iii).Item("adresse_client")
            ligne.Cells(C_cp_client.Name).Value = contact_excel.Rows.Item(iii).Item("cp_client")
            ligne.Cells(C_ville_client.Name).Value = contact_excel.Rows.Item(iii).Item("ville_client")
            ligne.Cells(C_telephone.Name).Value = contact_excel.Rows.Item(iii).Item("telephone")
            ligne.Cells(C_tel_port.Name).Value = contact_excel.Rows.Item(iii).Item("tel_port")
            ligne.Cells(C_email_client.Name).Value = contact_excel.Rows.Item(iii).Item("email_client")
            ligne.Cells(C_entete_client.Name).Value = contact_excel.Rows.Item(iii).Item("entete_client")
            ligne.Cells(C_adresse_ste.Name).Value = contact_excel.Rows.Item(iii).Item("adresse_ste")
            ligne.Cells(C_cp_ste.Name).Value = contact_excel.Rows.Item(iii).Item("cp_ste")
            ligne.Cells(C_ville_ste.Name).Value = contact_excel.Rows.Item(iii).Item("ville_ste")
            ligne.Cells(C_fax_client.Name).Value = contact_excel.Rows.Item(iii).Item("fax_client")
            ' The sheet's responsableBackoffice column fills the Backoffice column, the same name
            ' the Excel export writes.
            ligne.Cells(C_Backoffice.Name).Value = contact_excel.Rows.Item(iii).Item("responsableBackoffice")
            ligne.Cells(C_compte_client_facturation.Name).Value = contact_excel.Rows.Item(iii).Item("compte_client_facturation")
            ligne.Cells(C_Conditions_paiement.Name).Value = contact_excel.Rows.Item(iii).Item("Conditions_paiement")
            ligne.Cells(C_RefExterne.Name).Value = contact_excel.Rows.Item(iii).Item("ref_externe")

        Next
        Exit Sub
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub

    Private Sub ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem.Click
        On Error GoTo l0
        ' An empty grid leaves without saving anything.
        If DTGV_liste_contact_rensanor.Rows.Count = 0 Then Exit Sub


        ' importer les contacts selectionnés dans dossier client
        Dim liste_contact = New List(Of C_Contact)
        ' Every grid row is processed, whether selected or not.
        For Each row As DataGridViewRow In DTGV_liste_contact_rensanor.Rows
            Dim mon_contact As New C_Contact
            ' A row shown from the client records updates that record in place and keeps its id.
            ' Any other row gets a fresh id, so none has the empty id that
            ' Charge_liste_contact skips.
            Dim contact_existant As Boolean = TypeOf row.Tag Is C_Contact
            If contact_existant Then
                ' DirectCast returns the same object that sits in the record list, so the field
                ' assignments below change the stored record directly.
                mon_contact = DirectCast(row.Tag, C_Contact)
            Else
                mon_contact.id_contact = C_Dates.Date_AAAA_MM_JJ_HH_mm_ss_mmmmmmm_aleatoire_avec_underscore
            End If
            mon_contact.type_societe = row.Cells(C_Type_Societe.Name).Value
            mon_contact.nom_societe = row.Cells(C_nom_societe.Name).Value
            mon_contact.prenom_contact = row.Cells(C_prenom_contact.Name).Value
            mon_contact.adresse_client = row.Cells(C_adresse_client.Name).Value
            mon_contact.cp_client = row.Cells(C_cp_client.Name).Value
            mon_contact.ville_client = row.Cells(C_ville_client.Name).Value
            mon_contact.telephone = row.Cells(C_telephone.Name).Value
            mon_contact.tel_port = row.Cells(C_tel_port.Name).Value
            mon_contact.email_client = row.Cells(C_email_client.Name).Value
            mon_contact.entete_client = row.Cells(C_entete_client.Name).Value

            mon_contact.adresse_ste = row.Cells(C_adresse_ste.Name).Value
            mon_contact.cp_ste = row.Cells(C_cp_ste.Name).Value
            mon_contact.ville_ste = row.Cells(C_ville_ste.Name).Value
            mon_contact.fax_client = row.Cells(C_fax_client.Name).Value
            mon_contact.email_ste = row.Cells(C_Backoffice.Name).Value
            mon_contact.compte_client_facturation = row.Cells(C_compte_client_facturation.Name).Value
            mon_contact.Conditions_paiement = row.Cells(C_Conditions_paiement.Name).Value
            mon_contact.ref_externe = row.Cells(C_RefExterne.Name).Value
            ' A row with no reference gets a generated one: underscores are removed and the first
            ' 15 characters are kept.
            If mon_contact.ref_externe = "" Then
                mon_contact.ref_externe = C_Dates.Date_AAAA_MM_JJ_HH_mm_ss_mmmmmmm_aleatoire_avec_underscore
                mon_contact.ref_externe = mon_contact.ref_externe.Replace("_", "").Substring(0, 15)
            End If
            ' Existing records are already in the list; adding them again would store each one
            ' twice.
            If Not contact_existant Then liste_contact.Add(mon_contact)
        Next

        ' Taken only once, so later imports reuse the title from the first one.
        If _nom_fenetre_originale = "" Then _nom_fenetre_originale = Me.Text
        Chargement_Sauvegarde_txt.Sauver_fichier_txt_tr(Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients & "DATA_SOCIETE_XML\" & "Dossiers_Clients.xml", "", True, "")
        ' New rows are added to the record list; records not currently displayed are kept.
        For Each nouveau_contact As C_Contact In liste_contact
            Liste_Donnees_Dossiers_Clients.Donnees_Dossiers_Clients.Add(nouveau_contact)
        Next
        ' Saving comes after the new contacts are appended, so the updated and the new records are
        ' written together.
        Liste_Donnees_Dossiers_Clients.Sauvegarder_Donnees_Dossiers_Clients(Me, _nom_fenetre_originale)

        ' Shown after every run that gets this far, including runs where the handler skipped a
        ' failed step.
        Message_information(Traduction_Operation_reussie, "")


        Exit Sub
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub

    Private Sub ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem.Click
        On Error GoTo l0

        Dim liste_contact = New List(Of C_Contact)
        ' Every grid row is exported; each gets a fresh C_Contact with no id, which is why
        ' id_contact is left out below.
        For Each row As DataGridViewRow In DTGV_liste_contact_rensanor.Rows
            Dim mon_contact As New C_Contact
            mon_contact.type_societe = row.Cells(C_Type_Societe.Name).Value
            mon_contact.nom_societe = row.Cells(C_nom_societe.Name).Value
            mon_contact.prenom_contact = row.Cells(C_prenom_contact.Name).Value
            mon_contact.adresse_client = row.Cells(C_adresse_client.Name).Value
            mon_contact.cp_client = row.Cells(C_cp_client.Name).Value
            mon_contact.ville_client = row.Cells(C_ville_client.Name).Value
            mon_contact.telephone = row.Cells(C_telephone.Name).Value
            mon_contact.tel_port = row.Cells(C_tel_port.Name).Value
            mon_contact.email_client = row.Cells(C_email_client.Name).Value
            mon_contact.entete_client = row.Cells(C_entete_client.Name).Value

            mon_contact.adresse_ste = row.Cells(C_adresse_ste.Name).Value
            mon_contact.cp_ste = row.Cells(C_cp_ste.Name).Value
            mon_contact.ville_ste = row.Cells(C_ville_ste.Name).Value
            mon_contact.fax_client = row.Cells(C_fax_client.Name).Value
            ' Here the Backoffice column goes to responsableBackoffice, not email_ste, matching
            ' the column the Excel loader reads.
            mon_contact.responsableBackoffice = row.Cells(C_Backoffice.Name).Value

            mon_contact.compte_client_facturation = row.Cells(C_compte_client_facturation.Name).Value
            mon_contact.Conditions_paiement = row.Cells(C_Conditions_paiement.Name).Value
            mon_contact.ref_externe = row.Cells(C_RefExterne.Name).Value


            liste_contact.Add(mon_contact)
        Next

        Dim dt_contact As New DataTable("Contacts")

        ' exporter les contacts affichés dans Excel
        Dim liste_proprietes_contact = Lister_Proprietes_dans_Classe(GetType(C_Contact))
        ' Removing these names from the property list keeps them out of the exported columns.
        supprimer_dans_liste(liste_proprietes_contact, "id_contact")
        supprimer_dans_liste(liste_proprietes_contact, "email_ste")
        supprimer_dans_liste(liste_proprietes_contact, "id_rensanor")

        ' Builds one table row per contact, with one column for each property left in the list.
        Collection_de_classe_en_Datatable(dt_contact, liste_proprietes_contact, liste_contact.ToArray, GetType(C_Contact))
        ' Headers are turned into the current language, the reverse of the mapping used when
        ' loading an Excel file.
        Traduire_Column_Names_dt_export_to_Langue_Courrante(dt_contact, C_Contact.List_columns())

        Dim dset_contact As New System.Data.DataSet
        dset_contact.Tables.Add(dt_contact)

        ' The file name is the translated label with only letters, digits and spaces kept.
        Dim nom_fichier As String = Filtre_Champs_Uniquement_Chiffre_et_lettres_avec_espaces(Traduction_Liste_des_contcats)


        ' Writes to the same client folder that the Excel loader reads from.
        ExportExcelCalc.Mdl_Fonctions_Excel.Sauver_fichier_Excel(Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Repertoire_racine + Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Sous_Repertoire, dset_contact, "", True, nom_fichier, ExportExcelCalc.Type_Operation_Apres_export.Ne_rien_faire)

        Exit Sub
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub

    Private Sub ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem.Click
        On Error GoTo l0
        ' vers carnet outlook
        Dim mon_carnet_adesse As New MsOutlook.ClassMsOutlook.CarnetAdresse
        Dim mon_contact_outlook As MsOutlook.ClassMsOutlook.CarnetAdresse.Contact
        Dim liste_contact_outlook As New List(Of MsOutlook.ClassMsOutlook.CarnetAdresse.Contact)
        ' Only these nine fields reach Outlook; type, header, company address, billing, payment,
        ' back office and reference are not sent.
        For Each row As DataGridViewRow In DTGV_liste_contact_rensanor.Rows
            mon_contact_outlook = New MsOutlook.ClassMsOutlook.CarnetAdresse.Contact
            mon_contact_outlook.CompanyName = row.Cells(C_nom_societe.Name).Value
            mon_contact_outlook.FullName = row.Cells(C_prenom_contact.Name).Value
            mon_contact_outlook.BusinessAddressPostalCode = row.Cells(C_cp_client.Name).Value
            mon_contact_outlook.BusinessAddressCity = row.Cells(C_ville_client.Name).Value
            mon_contact_outlook.BusinessAddress = row.Cells(C_adresse_client.Name).Value
            mon_contact_outlook.BusinessTelephoneNumber = row.Cells(C_telephone.Name).Value
            mon_contact_outlook.MobileTelephoneNumber = row.Cells(C_tel_port.Name).Value
            mon_contact_outlook.Email1Address = row.Cells(C_email_client.Name).Value
            mon_contact_outlook.BusinessFaxNumber = row.Cells(C_fax_client.Name).Value
            liste_contact_outlook.Add(mon_contact_outlook)
        Next
        ' The whole list is handed over in one call after the loop.
        mon_carnet_adesse.Import(liste_contact_outlook)

        Exit Sub
l0:
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub
End Class
