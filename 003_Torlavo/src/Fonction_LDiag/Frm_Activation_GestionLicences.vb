Imports Torlavo.WK_Debug.Outils_Extra

Namespace Fonction_LDiag
Partial Class Frm_Activation_GestionLicences
    ''' <summary>
    ''' Parent form handed in by the constructor and kept for the lifetime of this dialog.
    ''' </summary>
    Dim FrmParent As Form
#Region "Frm_Activation_GestionLicences"
    ''' <summary>
    ''' InitializeComponent runs first, so the grid and buttons exist before Load fires and fills
    ''' the grid.
    ''' </summary>
    Sub New(_FrmParent As Form)
        InitializeComponent()
        Me.FrmParent = _FrmParent
    End Sub
#End Region

#Region "Traduction_Frm_Activation_GestionLicences"
    ''' <summary>
    ''' Receives the language used to translate the form, but the body does nothing, so calling it
    ''' leaves the captions as designed.
    ''' </summary>
    Public Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub
#End Region

#Region "Frm_Activation_GestionLicences_Load"
    ''' <summary>
    ''' On first display the grid has no selection yet, so passing True cannot reselect anything and
    ''' the grid is simply filled.
    ''' </summary>
    Private Sub Frm_Activation_GestionLicences_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Actualiser_DTGV_Licences(True)
    End Sub
#End Region

#Region "Btn_Gestion_FlecheHaut_Bas"
    ''' <summary>
    ''' Moves the selected licence one place up by swapping the values of all five columns with the
    ''' row above, instead of reordering the rows of the bound table.
    ''' </summary>
    Private Sub Btn_Gestion_FlecheHaut_Bas_Click(sender As Object, e As EventArgs) Handles Btn_Gestion_FlecheHaut_Bas.Click
        ' -1 means no selection. When nothing is selected, SelectedCells(0) throws, and the empty
        ' Catch keeps the -1.
        Dim index_selectionner As Integer = -1
        Try
            index_selectionner = Me.DTGV_Gestion_Licences.SelectedCells(0).RowIndex
        Catch
        End Try

        If (index_selectionner <> -1) Then
            ' Row 0 has no row above it, so the top row is left untouched.
            If index_selectionner <> 0 Then
                Dim DR_0 As DataRow = CType(Me.DTGV_Gestion_Licences.Rows(index_selectionner - 1).DataBoundItem, DataRowView).Row
                Dim DR_1 As DataRow = CType(Me.DTGV_Gestion_Licences.Rows(index_selectionner).DataBoundItem, DataRowView).Row

                ' The five values of the upper row (columns 0 to 4) are saved before it is
                ' overwritten with the lower row, then written back into the lower row.
                Dim _Nom_Licence As String = DR_0(0)
                Dim _Raison_Sociale As String = DR_0(1)
                Dim _Num_Serie As String = DR_0(2)
                Dim _Licence As String = DR_0(3)
                Dim _Date As String = DR_0(4)

                DR_0(0) = DR_1(0)
                DR_0(1) = DR_1(1)
                DR_0(2) = DR_1(2)
                DR_0(3) = DR_1(3)
                DR_0(4) = DR_1(4)

                DR_1(0) = _Nom_Licence
                DR_1(1) = _Raison_Sociale
                DR_1(2) = _Num_Serie
                DR_1(3) = _Licence
                DR_1(4) = _Date

                ' Moves the highlight with the licence. For example, if row 3 was selected, its
                ' values now sit in row 2, and row 2 is selected.
                Me.DTGV_Gestion_Licences.Rows(index_selectionner - 1).Selected = True

                Me.DTGV_Gestion_Licences.Refresh()
            End If
        End If
    End Sub

#End Region

#Region "Actualiser_DTGV_Licences"
    ''' <summary>
    ''' Rebinds the grid to fresh data. When asked, it then reselects the row that was current
    ''' before, matching it by its values in columns 1 and 2, because rebinding loses the selection.
    ''' </summary>
    Friend Sub Actualiser_DTGV_Licences(_np_selectionner_la_ligne_en_cours As Boolean)
        Dim ncraisonsociale As Integer = -1
        Dim ncimei As Integer = -1

        ' The key values are read before DataSource is replaced, since the old rows are gone
        ' afterwards.
        If (Me.DTGV_Gestion_Licences.SelectedCells.Count > 0) Then
            Dim index_selectionner As Integer = Me.DTGV_Gestion_Licences.SelectedCells(0).RowIndex

            Dim Data As DataGridViewTextBoxCell = Me.DTGV_Gestion_Licences(1, index_selectionner)
            ncraisonsociale = Data.Value

            Data = Me.DTGV_Gestion_Licences(2, index_selectionner)
            ncimei = Data.Value
        End If

        Dim csecteur As New Class_Secteur
        Me.DTGV_Gestion_Licences.DataSource = csecteur.Charger()
        AnchoringLib.MiseAuPoint_DTGV(Me.DTGV_Gestion_Licences)

        If _np_selectionner_la_ligne_en_cours = True Then
            ' -1 in either key means there was no selection before the reload, so no row is
            ' searched for.
            If (ncraisonsociale <> -1 AndAlso ncimei <> -1) Then
                Dim i As Integer
                For i = 0 To Me.DTGV_Gestion_Licences.RowCount - 1 Step 1
                    Dim Data As DataGridViewTextBoxCell = Me.DTGV_Gestion_Licences(1, i)
                    Dim chaine1 As String = Data.Value

                    Data = Me.DTGV_Gestion_Licences(2, i)
                    Dim chaine2 As String = Data.Value

                    ' Only the first row whose columns 1 and 2 equal the saved values is selected.
                    ' Exit For stops the search, so later duplicates stay unselected.
                    If ((chaine1 = ncraisonsociale) AndAlso (chaine2 = ncimei)) Then
                        Me.DTGV_Gestion_Licences.Rows(CInt(i)).Selected = True
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
#End Region

#Region "Btn_Ajouter_Licence"
    ''' <summary>
    ''' The new instance is replaced at once by the result of the shared registration call.
    ''' </summary>
    Private Sub Btn_Ajouter_Licence_Click(sender As Object, e As EventArgs) Handles Btn_Ajouter_Licence.Click
        Dim csecteur As New Class_Secteur

        csecteur = Class_Secteur.Enregistrement_ADMIN_Torlavo_Diag()
        ' Only the Done state reloads the grid. Any other state jumps to ExitSub and leaves the
        ' grid as it was.
        If csecteur.Etat_d_execution = DataTable_Custom_Command_With_OR_Without_Result.States.Done Then
        Else

            GoTo ExitSub
        End If

        ' False skips reselection after the reload.
        Me.Actualiser_DTGV_Licences(False)
ExitSub:
    End Sub
#End Region
#Region "Valider_Les_Licences"
    ''' <summary>
    ''' For each grid row, builds a licence object from the row, fetches the matching local record
    ''' by serial number, and passes that record's Num_Serie_Techreport to the licence's
    ''' update-encoding call.
    ''' </summary>
    Private Sub Valider_Les_Licences()
        Dim i As Integer
        For i = 0 To Me.DTGV_Gestion_Licences.Rows.Count - 1 Step 1
            Dim csecteur As Class_Secteur = ExtractionSecteur_via_DGV(i, Me.DTGV_Gestion_Licences)
            Dim csecteur_Computer_Base As New Class_Secteur
            csecteur_Computer_Base = Class_Secteur.Licence_RenduFinalViaNumSerie_via_Local_DAO(csecteur)
            csecteur.Encodage_Licence_Update(csecteur_Computer_Base.Num_Serie_Techreport)
        Next
    End Sub
#End Region

#Region "Btn_Valider"
    ''' <summary>
    ''' Validation runs before the reload, so the grid shows the updated values, and True keeps the
    ''' user's row highlighted.
    ''' </summary>
    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Me.Valider_Les_Licences()
        Me.Actualiser_DTGV_Licences(True)
    End Sub
#End Region
#Region "Btn_Espace_mon_compte"
    ''' <summary>
    ''' The password prompt appears only when the admin marker file is absent. Cancelling the prompt
    ''' or typing a wrong entry returns before the customer dialog opens.
    ''' </summary>
    Private Sub Btn_Espace_mon_compte_Click(sender As Object, e As EventArgs) Handles Btn_Espace_mon_compte.Click
        If (System.IO.File.Exists("c:\TorlavoPC\Licences\Torlavo_Admin.Diag") = False) Then
            Dim cedit2 As New Torlavo.WK_Debug.Outils_Extra.Form_Editor_Password()
            If cedit2.ShowDialog("Veuillez saisir le mot de passe pour accéder à l'outils d'administration", "Saisir un mot de passe", "Mot de passe:", Form_Editor_Password.Type_Password.Onlykey) = Windows.Forms.DialogResult.OK Then
                If (cedit2.txtinfo.Text <> "ADMIN") Then
                    MsgBox("Mot de passe Incorrect !")
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        ' ShowDialog blocks, so the grid is reloaded only after the customer dialog closes and
        ' shows whatever the data now holds.
        Dim f As New Frm_Activation_EspaceCustomer
        f.ShowDialog()

        Me.Actualiser_DTGV_Licences(True)
    End Sub
#End Region
#Region "Btn_Actualiser"
    Private Sub Btn_Actualiser_Click(sender As Object, e As EventArgs) Handles Btn_Actualiser.Click
        ' Same gate as the account button: a prompt when the marker file is missing, and an early
        ' exit on cancel or mismatch.
        If System.IO.File.Exists("c:\TorlavoPC\Licences\Torlavo_Admin.Diag") = False Then
            Dim cedit2 As New Torlavo.WK_Debug.Outils_Extra.Form_Editor_Password()
            If cedit2.ShowDialog("Veuillez saisir le mot de passe pour accéder à l'outils d'administration.", "Saisir un mot de passe", "Mot de passe:", Form_Editor_Password.Type_Password.Onlykey) = Windows.Forms.DialogResult.OK Then
                If (cedit2.txtinfo.Text <> "ADMIN") Then
                    MsgBox("Mot de passe Incorrect !")
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If
        Me.Actualiser_DTGV_Licences(True)
    End Sub
#End Region

#Region "DTGV_Event"
    ''' <summary>
    ''' These grid click handlers are bound but do nothing, so clicking a cell only changes the
    ''' selection.
    ''' </summary>
    Private Sub DTGV_Gestion_Licences_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Gestion_Licences.CellContentClick
    End Sub

    Private Sub DTGV_Gestion_Licences_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Gestion_Licences.CellClick

    End Sub

    Private Sub DTGV_Gestion_Licences_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Gestion_Licences.CellDoubleClick
    End Sub
#End Region

    ''' <summary>
    ''' Uses the same admin gate as the other buttons and returns on cancel or a wrong entry. Once
    ''' the gate is passed, the method ends with no further step.
    ''' </summary>
    Private Sub BtnNettoyerActivationsPrecedentes_Click(sender As Object, e As EventArgs) Handles BtnNettoyerActivationsPrecedentes.Click
        If (System.IO.File.Exists("c:\TorlavoPC\Licences\Torlavo_Admin.Diag") = False) Then
            Dim cedit2 As Form_Editor_Password = New Torlavo.WK_Debug.Outils_Extra.Form_Editor_Password()
            If (cedit2.ShowDialog("Veuillez saisir le mot de passe pour accéder à l'outils d'administration", "Saisir un mot de passe", "Mot de passe:", Form_Editor_Password.Type_Password.Onlykey) = DialogResult.OK) Then
                If (cedit2.txtinfo.Text <> "ADMIN") Then
                    MsgBox("Mot de passe Incorrect !")
                    Return
                End If
            Else
                Return
            End If
        End If

    End Sub
End Class
End Namespace
