Imports System.Data
Imports iTextSharp.text.pdf
Imports Torlavo.Contacts
Imports Torlavo.ExportExcelCalc
Imports Torlavo.Fonction_Communes
Imports Torlavo.MsOutlook
Imports Torlavo.PDF

''' <summary>
''' Parts 002, 010, 015 and 019, each job through the part's own code, in a fresh folder per test: 002's address
''' book (Outlook's contacts: the vCard folder of the Outlook stand-in), 010's mail (the outbox of the stand-ins),
''' 015's spreadsheet export and load (refused at the spreadsheet library's licence check), 019's PDF tools.
''' </summary>
Public Class AddressBookMailSpreadsheetPdfTests
    Implements IDisposable

    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "petites_parties_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(racine)
        Environment.SetEnvironmentVariable("TORLAVO_BOITE_ENVOI", Path.Combine(racine, "envoi"))
        Environment.SetEnvironmentVariable("TORLAVO_CONTACTS_OUTLOOK", Path.Combine(racine, "outlook"))
    End Sub

    ' Iterator of a window's controls, nested ones included.
    Private Shared Iterator Function Controles(ByVal parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each enfant In Controles(c) : Yield enfant : Next
        Next
    End Function

    ' Runs a menu item as the user does: the file dialog it opens gets the path given, the message box is closed.
    Private Shared Sub Cliquer(ByVal menu As ToolStripMenuItem, Optional ByVal chemin As String = Nothing)
        Dim minuterie As New Timer With {.Interval = 500}
        AddHandler minuterie.Tick, Sub()
                                       Dim boite = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                                       If boite Is Nothing Then Return
                                       minuterie.Stop()
                                       Dim liste = Controles(boite).ToList()
                                       Dim nom = liste.OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.StartsWith("*"))
                                       If nom Is Nothing Then boite.Close() : Return
                                       nom.Text = chemin
                                       liste.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                   End Sub
        minuterie.Start()
        menu.PerformClick()
        minuterie.Dispose()
    End Sub

    ' The key that Pdf_Traitement's callers hand to Open_pdf and Nb_Pages_dans_PDF (the class names it).
    Private Const ClefPdf As String = "sdfs654fze541z635ef46z5f13sd2fd"

    ' A one-page PDF of the size given, made by 019 from a picture.
    Private Function Pdf(ByVal nom As String, ByVal largeur As Integer, ByVal hauteur As Integer) As String
        Dim png As String = Path.Combine(racine, nom & ".png")
        Using image As New System.Drawing.Bitmap(largeur, hauteur)
            image.Save(png, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim chemin As String = Path.Combine(racine, nom & ".pdf")
        Call New Pdf_Traitement().ConvertImageToPDF(png, chemin)
        Return chemin
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(racine, True)
    End Sub

    <Fact>
    Public Sub Contacts_are_imported_from_outlook_and_exported_again_but_not_to_excel()
        Directory.CreateDirectory(Path.Combine(racine, "outlook"))
        File.WriteAllLines(Path.Combine(racine, "outlook", "dupont.vcf"), {"BEGIN:VCARD", "VERSION:3.0", "FN:Jean Dupont", "ORG:Dupont SARL",
            "ADR;TYPE=WORK:;;3 rue des Lilas;Lyon;;69001;", "TEL;TYPE=CELL:0601020304", "EMAIL;TYPE=INTERNET:jean@dupont.fr", "END:VCARD"})
        With Mdp_Environnement_Logiciel.Ref_Variables_programme
            .Repertoire_base_Clients = racine & "/base/"
            .Dossier_Client_Repertoire_racine = racine & "/"
            .Dossier_Client_Sous_Repertoire = "excel/"
        End With
        Dim xlsx As String = Path.Combine(racine, "excel", "contacts.xlsx")
        Using fenetre As New Frm_Import_Exports_Carnet_Adresse()
            fenetre.Show()
            Dim ligne = Function() fenetre.DTGV_liste_contact_rensanor.Rows.Cast(Of DataGridViewRow).Single().Cells
            Cliquer(fenetre.ContactOutlookToolStripMenuItem)
            Assert.Equal("Jean Dupont", ligne()(fenetre.C_prenom_contact.Name).Value)
            Cliquer(fenetre.ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem, xlsx)
            Assert.False(File.Exists(xlsx)) ' the spreadsheet library refuses 015's key
            Cliquer(fenetre.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem)
            File.Delete(Path.Combine(racine, "outlook", "dupont.vcf"))
            Cliquer(fenetre.ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem)
        End Using

        Liste_Donnees_Dossiers_Clients.Creer_Donnees_Dossiers_Clients()
        Dim client As C_Contact = Liste_Donnees_Dossiers_Clients.Donnees_Dossiers_Clients.Single()
        Assert.Equal("Dupont SARL", client.nom_societe)
        Assert.Matches("^[0-9]{15}$", client.ref_externe) ' an empty external reference gets one made from the date
        Dim vcard As String = File.ReadAllText(Directory.GetFiles(Path.Combine(racine, "outlook"), "*.vcf").Single())
        Assert.Contains("ORG:Dupont SARL", vcard)
        Assert.Contains("FN:Jean Dupont", vcard)
    End Sub

    <Fact>
    Public Sub Contacts_imported_from_outlook_are_added_to_the_clients_already_in_the_base()
        Directory.CreateDirectory(Path.Combine(racine, "outlook"))
        File.WriteAllLines(Path.Combine(racine, "outlook", "dupont.vcf"), {"BEGIN:VCARD", "VERSION:3.0", "FN:Jean Dupont", "ORG:Dupont SARL", "END:VCARD"})
        Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients = racine & "/base/"
        Liste_Donnees_Dossiers_Clients.Donnees_Dossiers_Clients = New List(Of C_Contact) From {New C_Contact With {.id_contact = "C1", .nom_societe = "Martin SA", .ref_externe = "R1"}}
        Using fenetre As New Frm_Import_Exports_Carnet_Adresse()
            Liste_Donnees_Dossiers_Clients.Sauvegarder_Donnees_Dossiers_Clients(fenetre, "")
            fenetre.Show()
            Cliquer(fenetre.ContactOutlookToolStripMenuItem)
            Cliquer(fenetre.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem)
        End Using

        Liste_Donnees_Dossiers_Clients.Creer_Donnees_Dossiers_Clients()
        Assert.Equal({"C1 Martin SA", "Dupont SARL"}, Liste_Donnees_Dossiers_Clients.Donnees_Dossiers_Clients.Select(Function(c) If(c.id_contact = "C1", "C1 ", "") & c.nom_societe))
    End Sub

    <Fact>
    Public Sub Mail_of_any_other_program_code_goes_through_MAPI()
        Dim mail As New ClassEmail("client@example.org", "Rapport", "Bonjour", Nothing, 7)
        mail.Envoi()
        Dim eml As String = File.ReadAllText(Directory.GetFiles(Path.Combine(racine, "envoi"), "*.eml").Single())
        Assert.Contains("From: mapi@localhost", eml)
        Assert.Contains("To: client@example.org", eml)
    End Sub

    ' What the error log gets while the action runs.
    Private Shared Function Erreurs_journalisees(ByVal action As Action) As String
        Dim journal As String = Path.Combine(SerilogBootstrapper.LogFolder, "torlavo-" & Date.Now.ToString("yyyyMMdd") & ".log")
        Dim debut As Long = If(File.Exists(journal), New FileInfo(journal).Length, 0)
        action()
        Using flux As New FileStream(journal, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            flux.Seek(debut, SeekOrigin.Begin)
            Return New StreamReader(flux).ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub A_table_is_neither_exported_nor_loaded_the_spreadsheet_licence_refusing_015s_key()
        Dim dt As New DataTable("Contacts")
        dt.Columns.Add("nom_societe")
        dt.Rows.Add("Dupont SARL")
        Dim ds As New DataSet()
        ds.Tables.Add(dt)
        Dim chemin As String = Path.Combine(racine, "contacts.xlsx")
        Dim refus As String = "The serial key ""GEMBOX-LICENSE-KEY"" is not valid"

        Assert.Contains(refus, Erreurs_journalisees(Sub() Mdl_Fonctions_Excel.Sauver_fichier_Excel_tr(chemin, ds, True, Type_Operation_Apres_export.Ne_rien_faire)))
        Assert.False(File.Exists(chemin))

        Using classeur As New OfficeOpenXml.ExcelPackage()
            classeur.Workbook.Worksheets.Add("Contacts").Cells(1, 1).Value = "nom_societe"
            classeur.SaveAs(New FileInfo(chemin))
        End Using
        Dim lu As DataTable = Nothing
        Assert.Contains(refus, Erreurs_journalisees(Sub() lu = Mdl_Fonctions_Excel.Charger_fichier_Excel_tr(chemin, 1, 1, True)))
        Assert.Null(lu)
    End Sub

    <Fact>
    Public Sub Two_pdfs_are_merged_then_one_is_watermarked_and_protected()
        Dim fusion As String = Path.Combine(racine, "fusion.pdf")
        Assert.True(New Pdf_Traitement().MergePdfFilesWithBookmarks({Pdf("a", 100, 200), Pdf("b", 300, 400)}, fusion))
        Dim lu As New PdfReader(fusion)
        Assert.Equal({200.0F, 400.0F}, {lu.GetPageSize(1).Height, lu.GetPageSize(2).Height})
        lu.Close()

        Dim marque As String = Path.Combine(racine, "marque.pdf")
        Dim traitement As New Pdf_Traitement()
        traitement.Open_pdf(fusion, "", ClefPdf)
        traitement.AddWatermarkText({"COPIE"})
        traitement.Fin_Edition(marque)
        Pdf_Manipulation.ProtectPDF(marque, "lecteur", "auteur", True, True)

        Assert.Throws(Of BadPasswordException)(Function() New PdfReader(marque))
        lu = New PdfReader(marque, System.Text.Encoding.ASCII.GetBytes("lecteur"))
        Assert.Equal(2, lu.NumberOfPages)
        Assert.Contains("(COPIE)", System.Text.Encoding.ASCII.GetString(lu.GetPageContent(2)))
        lu.Close()
    End Sub

    <Fact>
    Public Sub Counting_the_pages_of_another_pdf_leaves_the_open_one_stamped_on_every_page()
        Dim fusion As String = Path.Combine(racine, "fusion.pdf")
        Assert.True(New Pdf_Traitement().MergePdfFilesWithBookmarks({Pdf("a", 100, 200), Pdf("b", 300, 400)}, fusion))
        Dim marque As String = Path.Combine(racine, "marque.pdf")
        Dim traitement As New Pdf_Traitement()
        traitement.Open_pdf(fusion, "", ClefPdf)
        Assert.Equal(1, traitement.Nb_Pages_dans_PDF(Pdf("c", 50, 50), "", ClefPdf))
        traitement.AddWatermarkText({"COPIE"})
        traitement.Fin_Edition(marque)

        Dim lu As New PdfReader(marque)
        Assert.Contains("(COPIE)", System.Text.Encoding.ASCII.GetString(lu.GetPageContent(2)))
        lu.Close()
    End Sub

    <Fact>
    Public Sub A_pdf_that_cannot_be_opened_to_be_stamped_is_kept()
        Dim source As String = Pdf("source", 50, 50)
        Pdf_Manipulation.ProtectPDF(source, "lecteur", "auteur", True, False)
        Dim avant As Byte() = File.ReadAllBytes(source)
        Dim traitement As New Pdf_Traitement()
        traitement.Open_pdf(source, "autre", ClefPdf)
        traitement.Fin_Edition(source)
        Assert.Equal(avant, File.ReadAllBytes(source))
    End Sub

    <Fact>
    Public Sub Protection_forbids_printing_only_when_asked()
        Dim imprimable As String = Pdf("imprimable", 50, 50), non_imprimable As String = Pdf("non_imprimable", 50, 50)
        Pdf_Manipulation.ProtectPDF(imprimable, "", "auteur", True, False)
        Pdf_Manipulation.ProtectPDF(non_imprimable, "", "auteur", False, True)

        Dim droits = Function(chemin As String)
                         Dim lu As New PdfReader(chemin, System.Text.Encoding.ASCII.GetBytes("auteur"))
                         lu.Close()
                         Return lu.Permissions And PdfWriter.ALLOW_PRINTING
                     End Function
        Assert.Equal(PdfWriter.ALLOW_PRINTING, droits(imprimable))
        Assert.Equal(0, droits(non_imprimable))
    End Sub

    <Fact>
    Public Sub A_pdf_that_cannot_be_opened_to_be_protected_is_kept()
        Dim protege As String = Pdf("protege", 50, 50)
        Pdf_Manipulation.ProtectPDF(protege, "lecteur", "auteur", False, False)
        Dim avant As Byte() = File.ReadAllBytes(protege)
        Pdf_Manipulation.ProtectPDF(protege, "", "autre", False, False)
        Assert.Equal(avant, File.ReadAllBytes(protege))
    End Sub

    <Fact>
    Public Sub Pdf_opened_without_the_callers_key_is_left_alone_and_one_file_merges_as_a_copy()
        Dim source As String = Pdf("source", 50, 80)
        Dim traitement As New Pdf_Traitement()
        traitement.Open_pdf(source, "", "autre clef")
        Assert.Equal({source, Path.Combine(racine, "source.png")}, Directory.GetFiles(racine).OrderByDescending(Function(f) f.EndsWith(".pdf")))

        Dim copie As String = Path.Combine(racine, "copie.pdf")
        Assert.True(traitement.MergePdfFilesWithBookmarks({source}, copie))
        Assert.Equal(File.ReadAllBytes(source), File.ReadAllBytes(copie))
    End Sub

End Class
