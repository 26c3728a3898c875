' Shows the customer's unpaid invoices and licence renewal requests in two grids, filled from
' shared data lists that the form reads but does not own. On Load, both grids are filled first.
' When the constructor flag is set, panels with nothing to show are then hidden. Translation runs
' last. The refresh procedures are Friend so they can be called again from outside. Cell clicks
' open invoice PDFs, card payment pages or renewal pages through torlavo_site, and the account
' buttons open the account page.
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports DAO
Imports Torlavo.Fonction_LDiag

Namespace Fonction_LDiag
Partial Friend Class Frm_Gestion_Impayes

    Friend _Donnes_factures_brut As String
    ''' <summary>
    ''' Set only by the constructor. When True, Load hides panels that have nothing to show, and the
    ''' invoice refresh stops early if the invoice list is still Nothing.
    ''' </summary>
    Dim masquer_pnl_si_non_present As Boolean

    ''' <summary>
    ''' InitializeComponent must run before the flag is stored so that every designer control exists
    ''' before any other code touches it.
    ''' </summary>
    Public Sub New(__masquer_pnl_si_non_present As Boolean)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.masquer_pnl_si_non_present = __masquer_pnl_si_non_present

    End Sub

    ''' <summary>
    ''' ApplyResources reads the resources for the current UI culture, not for _Langue, so _Langue
    ''' only drives the grid column headers that are set afterwards.
    ''' </summary>
    Public Sub Traduction(ByVal _Langue As C_Langue_Logiciel)

        ' Layout is suspended while many control properties change at once and resumed at the end,
        ' so the form lays itself out only once.
        Me.SuspendLayout()

        '------------------------------------------------------------------------------------------------------------
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Gestion_Impayes))
        resources.ApplyResources(Me, "$this")

        ' Only top-level controls and their direct children are reapplied; controls nested two or
        ' more levels deep keep their current text.
        For Each ctrl As Control In Controls

            resources.ApplyResources(ctrl, ctrl.Name)

            'pour les GroupBox et Panel qui contiennent eux-même des controls :
            If ctrl.HasChildren Then

                For Each SousCtrl As Control In ctrl.Controls

                    resources.ApplyResources(SousCtrl, SousCtrl.Name)

                Next

            End If

        Next
        '------------------------------------------------------------------------------------------------------------

        'FACTURES :
        DTGV_Gestion_Factures.Columns(0).HeaderText = Tableau_des_traductions(554, _Langue.Num)
        DTGV_Gestion_Factures.Columns(1).HeaderText = Tableau_des_traductions(555, _Langue.Num)
        DTGV_Gestion_Factures.Columns(2).HeaderText = Tableau_des_traductions(556, _Langue.Num)
        DTGV_Gestion_Factures.Columns(3).HeaderText = Tableau_des_traductions(557, _Langue.Num)

        'LICENCES :
        DTGV_Gestion_Licences.Columns(0).HeaderText = Tableau_des_traductions(558, _Langue.Num)
        DTGV_Gestion_Licences.Columns(1).HeaderText = Tableau_des_traductions(559, _Langue.Num)
        DTGV_Gestion_Licences.Columns(2).HeaderText = Tableau_des_traductions(560, _Langue.Num)
        DTGV_Gestion_Licences.Columns(3).HeaderText = Tableau_des_traductions(561, _Langue.Num)
        DTGV_Gestion_Licences.Columns(4).HeaderText = Tableau_des_traductions(562, _Langue.Num)

        Me.ResumeLayout()

    End Sub

    Private Sub Frm_Gestion_Impayes_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The grids are filled before the row counts below are read, so the hiding decisions see
        ' the loaded rows.
        Call Actualiser_DTGV_Gestion_Factures()
        Call Actualiser_DTGV_Gestion_Licences()

        If masquer_pnl_si_non_present = True Then

            Try

                ' Any error raised while hiding the invoice panel is swallowed by the empty Catch,
                ' so Load continues.
                If DTGV_Gestion_Factures.Rows.Count = 0 Then

                    Pnl_factures_impayees.Hide()
                    Lbl_pas_impayes.Hide()

                End If

            Catch

            End Try

            ' The licence panel is hidden only when the grid holds exactly one row.
            If DTGV_Gestion_Licences.Rows.Count = 1 Then

                Pnl_licences_expiration.Hide()

            End If

        End If

        ' Language numbers 0 to 3 pick the matching language object; any other number skips
        ' translation and leaves the designer text in place.
        Select Case _Langue_du_logiciel.Num

            Case 0 'Français

                Call Traduction(_Langue_Francais)

            Case 1 'Anglais

                Call Traduction(_Langue_Anglais)

            Case 2 'Espagnol

                Call Traduction(_Langue_Espagnol)

            Case 3 'Italien

                Call Traduction(_Langue_Italien)

        End Select

    End Sub

    Friend Sub Actualiser_DTGV_Gestion_Factures()

        ' The grid stays hidden while rows are added, so the user does not see it being filled.
        DTGV_Gestion_Factures.Visible = False

        ' Index 0 of the count and amount lists holds the totals shown in the red label. An empty
        ' count list shows the "no unpaid" label instead.
        If Donnees_factures_impayees_nombre IsNot Nothing Then

            If Donnees_factures_impayees_nombre.Count = 0 Then

                Lbl_impayes_rouge.Hide()
                Lbl_impayes_noir.Hide()
                Lbl_pas_impayes.Show()

            Else

                Lbl_impayes_rouge.Text = "Vous avez " + " " + CInt(Donnees_factures_impayees_nombre(0)).ToString + " " + "facture(s) en impayée(s) pour un montant total de " + Donnees_factures_impayees_montant(0).ToString + " €."
                Lbl_impayes_noir.Hide()

            End If

        End If

        ' Index 0 of the invoice list is skipped, so entry i is written to grid row i-1. For
        ' example, Count = 3 puts entries 1 and 2 into rows 0 and 1. Because rows are addressed by
        ' i-1 rather than by the index Rows.Add returns, the grid must start empty.
        If Donnees_factures_impayees IsNot Nothing Then

            If Donnees_factures_impayees.Count > 1 Then

                ' The image is set as the column's NullValue, so every PDF cell shows it without
                ' storing it per row. Image.FromFile throws if the file is missing under
                ' path_comptes.
                Dim charge_DTGV_Gestion_Factures_img_kdo As Image = Image.FromFile(path_comptes + "Site Torlavo\pdf.gif")
                Dim colGP_Factures_DetailsimgButton2 As DataGridViewImageColumn = DTGV_Gestion_Factures.Columns("DTGV_Gestion_Factures_PDF")
                colGP_Factures_DetailsimgButton2.DefaultCellStyle.NullValue = charge_DTGV_Gestion_Factures_img_kdo

                For i As Integer = 1 To Donnees_factures_impayees.Count - 1 Step 1

                    DTGV_Gestion_Factures.Rows.Add()
                    ' Fields used: 0 is the number, 1 the date, 2 the unpaid amount and 4 the
                    ' description; field 3 is not shown.
                    DTGV_Gestion_Factures.Rows(i - 1).Cells("DTGV_Gestion_Factures_Numero").Value = Donnees_factures_impayees(i)(0)
                    DTGV_Gestion_Factures.Rows(i - 1).Cells("DTGV_Gestion_Factures_DateFacture").Value = Donnees_factures_impayees(i)(1)
                    DTGV_Gestion_Factures.Rows(i - 1).Cells("DTGV_Gestion_Factures_Impaye").Value = Donnees_factures_impayees(i)(2)
                    DTGV_Gestion_Factures.Rows(i - 1).Cells("DTGV_Gestion_Factures_Description").Value = Donnees_factures_impayees(i)(4)

                    ' An empty link string leaves the hidden link cell as Nothing, so only real
                    ' links are stored for the click handler.
                    If Donnees_factures_impayees(i)(5) <> "" Then

                        DTGV_Gestion_Factures.Rows(i - 1).Cells("DTGV_Gestion_Factures_CB_lien").Value = Donnees_factures_impayees(i)(5)

                    End If

                    If Donnees_factures_impayees(i)(6) <> "" Then

                        DTGV_Gestion_Factures.Rows(i - 1).Cells("DTGV_Gestion_Factures_PDF_lien").Value = Donnees_factures_impayees(i)(6)

                    End If

                Next

            End If

        Else

            ' Reached when the invoice list is Nothing. With the flag set, the method exits with
            ' the grid still hidden from the first line. Otherwise, one blank row is added and the
            ' grid is shown.
            If masquer_pnl_si_non_present = True Then 'Permet de savoir si l'on vient de  "Frm_Mon_Compte : facturation) afin d'afficher uniquement les licences ou seules les facture impayees si eles sont detectees.

                Exit Sub '--> Donees en cours de traitement.

            End If

            DTGV_Gestion_Factures.Rows.Add()

        End If

        DTGV_Gestion_Factures.Visible = True

    End Sub

    'Chargement des demande de renouvellementde la licence :
    Friend Sub Actualiser_DTGV_Gestion_Licences()

        ' Only requests whose field 12 equals "0" become rows, and index 0 is skipped as in the
        ' invoice grid.
        DTGV_Gestion_Licences.Visible = False

        If Donnees_licence_demande_renouvellement_brut_telecharge_2 IsNot Nothing Then

            If Donnees_licence_demande_renouvellement_brut_telecharge_2.Count > 1 Then

                For i As Integer = 1 To Donnees_licence_demande_renouvellement_brut_telecharge_2.Count - 1 Step 1

                    If Donnees_licence_demande_renouvellement_brut_telecharge_2(i)(12) = "0" Then

                        ' The index returned by Rows.Add is used instead of the loop counter, so
                        ' skipped requests leave no gaps in the grid.
                        Dim index_ligne_sup As Integer = DTGV_Gestion_Licences.Rows.Add()
                        Dim licence_complementaire As String = ""

                        ' When field 1 is True, the first delivered licence string is split on "&"
                        ' into items of the form "serial#usage". The request serial (field 2) is
                        ' compared with each item's serial, with all spaces removed. For example,
                        ' the item "AB 12#3905" matches the serial "AB12".
                        If Donnees_licence_demande_renouvellement_brut_telecharge_2(i)(1) = True Then

                            Dim licences_livrees As String() = Donnees_Licence_Logiciel_du_client_telechargee_brut_decryptes_global(0)(0).Split(CChar("&"))

                            For Each licence As String In licences_livrees

                                Dim serie_autorisees_temp As String = licence.Split("#")(0)

                                If Donnees_licence_demande_renouvellement_brut_telecharge_2(i)(2).Replace(" ", "") = serie_autorisees_temp.Replace(" ", "") Then

                                    Dim utilisation As String = licence.Split("#")(1)

                                    ' Only the three listed usage codes add a translated suffix in
                                    ' parentheses. The first matching item with one of these codes
                                    ' ends the search, while other codes let the search continue.
                                    Select Case utilisation

                                        Case 3905 '"COMPLEMENTAIRE

                                            licence_complementaire = " (" + GetTradFromID(6185, _Langue_du_logiciel) + ")"
                                            Exit For

                                        Case 5654 '"LocationLongue Durée

                                            licence_complementaire = " (" + GetTradFromID(6186, _Langue_du_logiciel) + ")"
                                            Exit For

                                        Case 475467 '"Banc

                                            licence_complementaire = " (" + GetTradFromID(6187, _Langue_du_logiciel) + ")"
                                            Exit For

                                    End Select

                                End If

                            Next

                        End If

                        ' Cell 0 shows field 1 as text plus any suffix, and cells 1 to 4 take
                        ' fields 2 to 5 directly.
                        DTGV_Gestion_Licences.Rows(index_ligne_sup).Cells(0).Value = Donnees_licence_demande_renouvellement_brut_telecharge_2(i)(1).ToString + licence_complementaire
                        DTGV_Gestion_Licences.Rows(index_ligne_sup).Cells(1).Value = Donnees_licence_demande_renouvellement_brut_telecharge_2(i)(2)
                        DTGV_Gestion_Licences.Rows(index_ligne_sup).Cells(2).Value = Donnees_licence_demande_renouvellement_brut_telecharge_2(i)(3)
                        DTGV_Gestion_Licences.Rows(index_ligne_sup).Cells(3).Value = Donnees_licence_demande_renouvellement_brut_telecharge_2(i)(4)
                        DTGV_Gestion_Licences.Rows(index_ligne_sup).Cells(4).Value = Donnees_licence_demande_renouvellement_brut_telecharge_2(i)(5)

                    End If

                Next

            End If

        End If

        ' The grid is shown again even when no request qualified.
        DTGV_Gestion_Licences.Visible = True

    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' All three buttons share this handler and open the same account page for additional licences.
    ''' </summary>
    Private Sub Btn_Espace_mon_compte_Click(sender As Object, e As EventArgs) Handles Btn_Espace_mon_compte.Click, BtnGestionDesLicencesComplementaires.Click, Btn_Espace_mon_compte2.Click

        torlavo_site.OpenURL(liens_web.mon_compte_site_internet_licence_complementaire, "Mon Compte")

    End Sub

    Private Sub Btn_Actualiser_Click(sender As Object, e As EventArgs) Handles Btn_Actualiser.Click

        ' The refresh is delegated to MAJ_Frm_Gestion_Impayes_Si_Ouvert instead of calling the two
        ' grid refreshes directly.
        Call MAJ_Frm_Gestion_Impayes_Si_Ouvert()

    End Sub

    Private Sub Btn_Gestion_licences_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub DTGV_Gestion_Factures_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Gestion_Factures.CellContentClick

    End Sub

    Private Sub DTGV_Gestion_Factures_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Gestion_Factures.CellClick

        'NOTES :
        'Tout ou partie de la facture peut etre payer par les utilisateurs pour prendre la prise en compte des modules suplementaires uniquement.
        'Une fois payer, la facture décroit d'une ligne.

        'Permet d'afficher les details de la facture (son montant, les montant partiel déja réglé...) :

        If e.RowIndex < 0 Then Exit Sub

        ' The PDF column opens the stored file name under path_factures_impayees, while the card
        ' column opens the stored payment link through the SSL browser call.
        If e.ColumnIndex = DTGV_Gestion_Factures.Columns("DTGV_Gestion_Factures_PDF").Index Then

            'A AFFICHER SUR UN BROWSER INTERNET COMME LE 'CLIENT ESPACE' :
            torlavo_site.OpenURL(path_factures_impayees + "\" + DTGV_Gestion_Factures.Rows(e.RowIndex).Cells("DTGV_Gestion_Factures_PDF_lien").Value)

        End If

        If e.ColumnIndex = DTGV_Gestion_Factures.Columns("DTGV_Gestion_Factures_CB").Index Then

            torlavo_site.OpenURL_SSL_any_Browser(DTGV_Gestion_Factures.Rows(e.RowIndex).Cells("DTGV_Gestion_Factures_CB_lien").Value)

        End If

    End Sub

    Private Sub DTGV_Gestion_Licences_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Gestion_Licences.CellContentClick

    End Sub

    Private Sub DTGV_Gestion_Licences_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Gestion_Licences.CellClick

        'NOTES : Une fois les licences renouvellé (lors du paiement), cette la ligne est automatiquement supprimé du tableau
        '(Le programme devra comparer les donées).
        'Le chargement des données se fera grace a Donnees_licence_demande_renouvellement_brut_telecharge_2.

        If e.RowIndex < 0 Then Exit Sub

        ' Only clicks in the renewal column open a page; clicks in every other column do nothing.
        If e.ColumnIndex = DTGV_Gestion_Licences.Columns("DTGV_Gestion_Licences_RenouvellerMAJ").Index Then

            torlavo_site.OpenURL(path_factures_impayees + "\" + DTGV_Gestion_Factures.Rows(e.RowIndex).Cells("DTGV_Gestion_Factures_PDF_lien").Value)

        End If

    End Sub

End Class
End Namespace
