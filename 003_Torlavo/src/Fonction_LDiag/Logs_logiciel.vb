' Shows log records in a grid, filtered by four search boxes and six action-type checkboxes.
' Loading the form, either button, or Enter in any search box runs Actualiser_DTGV, which empties
' the grid and re-adds each record that passes the filters. The filters combine with AND: any one
' of them can exclude a record, and an empty search box or a fully unchecked type group applies no
' restriction. Records are C_Information_Log_Dossier objects taken from the _liste_des_lignes
' field.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports VIBlend.Utilities
Imports VIBlend.WinForms.Controls

Namespace Fonction_LDiag
Class Frm_Logs_logiciel


    ''' <summary>
    ''' Source of the grid rows; Actualiser_DTGV replaces Nothing with an empty list so the loop can
    ''' run, leaving the grid empty when there are no records.
    ''' </summary>
    Private _liste_des_lignes As List(Of C_Information_Log_Dossier)

    Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub


    Private Sub Frm_Logs_logiciel_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Actualiser_DTGV()

    End Sub

    Private Sub Btn_Actualiser_Click(sender As Object, e As EventArgs) Handles Btn_Actualiser.Click

        Actualiser_DTGV()

    End Sub

    Private Sub Btn_Filtrer_Click(sender As Object, e As EventArgs) Handles Btn_Filtrer.Click

        Actualiser_DTGV()

    End Sub


    Private Sub Actualiser_DTGV()

        ' Grille

        Me.Cursor = Cursors.WaitCursor

        Dim _Excluerligne As Boolean = False

        ' The grid is rebuilt from scratch on every refresh, so rows kept by an earlier filter do
        ' not linger.
        DTGV.Rows.Clear()

        If _liste_des_lignes Is Nothing Then

            _liste_des_lignes = New List(Of C_Information_Log_Dossier)

        End If

        For Each _ligne In _liste_des_lignes

            ' Reset for each record; the filters below can only set it to True, so a record is
            ' shown only if it passes every active filter.
            _Excluerligne = False

            ' Filtre ID :

            If Not Txt_Recherche_ID.Text = "" Then

                ' String.Contains is an ordinal, case-sensitive substring test: "12" matches id
                ' "A123" but "a" does not match "A".
                If Not _ligne.Log_id.Contains(Txt_Recherche_ID.Text) Then
                    _Excluerligne = True
                End If

            End If

            ' Filtre type action :

            If Chk_EM.Checked = True OrElse Chk_EMAJ.Checked = True OrElse Chk_OM.Checked = True OrElse Chk_OMAJ.Checked = True OrElse Chk_SUPP.Checked = True OrElse Chk_TRANS.Checked = True Then

                ' Reached only when at least one type box is checked. A record whose type is not
                ' one of the six listed values is excluded; otherwise its type needs its matching
                ' box: Création with Chk_OMAJ, Modifié with Chk_OM, Enregistré mode modif with
                ' Chk_EM, Quitté mode modif sans sauvegarde with Chk_EMAJ, Supprimé with Chk_SUPP,
                ' Transformé with Chk_TRANS. With only Chk_SUPP checked, "Supprimé" rows stay
                ' while "Modifié" and unlisted types are dropped.
                If Not _ligne.Log_Type = "Création" AndAlso Not _ligne.Log_Type = "Modifié" _
                AndAlso Not _ligne.Log_Type = "Enregistré mode modif" _
                AndAlso Not _ligne.Log_Type = "Quitté mode modif sans sauvegarde" _
                AndAlso Not _ligne.Log_Type = "Supprimé" _
                AndAlso Not _ligne.Log_Type = "Transformé" Then
                    _Excluerligne = True
                Else

                    If _ligne.Log_Type = "Création" AndAlso Chk_OMAJ.Checked = False Then
                        _Excluerligne = True
                    End If

                    If _ligne.Log_Type = "Modifié" AndAlso Chk_OM.Checked = False Then
                        _Excluerligne = True
                    End If

                    If _ligne.Log_Type = "Enregistré mode modif" AndAlso Chk_EM.Checked = False Then
                        _Excluerligne = True
                    End If

                    If _ligne.Log_Type = "Quitté mode modif sans sauvegarde" AndAlso Chk_EMAJ.Checked = False Then
                        _Excluerligne = True
                    End If

                    If _ligne.Log_Type = "Supprimé" AndAlso Chk_SUPP.Checked = False Then
                        _Excluerligne = True
                    End If

                    If _ligne.Log_Type = "Transformé" AndAlso Chk_TRANS.Checked = False Then
                        _Excluerligne = True
                    End If

                End If


            End If

            ' Filtre dossier :

            If Not Txt_Recherche_Dossier.Text = "" Then

                If Not _ligne.Log_NumDossier.Contains(Txt_Recherche_Dossier.Text) Then
                    _Excluerligne = True
                End If

            End If


            ' Filtre facture :

            If Not Txt_Recherche_Facture.Text = "" Then

                If Not _ligne.Log_NumFacture.Contains(Txt_Recherche_Facture.Text) Then
                    _Excluerligne = True
                End If

            End If


            ' Filtre données :

            If Not Txt_Recherche_DATA.Text = "" Then

                ' A record passes if the text occurs in Log_DATA or in Log_AllDATA, although only
                ' Log_DATA is shown in the grid.
                If Not _ligne.Log_DATA.Contains(Txt_Recherche_DATA.Text) AndAlso Not _ligne.Log_AllDATA.Contains(Txt_Recherche_DATA.Text) Then
                    _Excluerligne = True
                End If

            End If


            If _Excluerligne = False Then

                ' Rows.Add returns the new row's index, used to fill cells 0 to 5 in the order
                ' date, type, id, dossier, facture, data.
                Dim _Ligne_DTGV = DTGV.Rows.Add()

                DTGV.Rows(_Ligne_DTGV).Cells(0).Value = _ligne.Log_Date
                DTGV.Rows(_Ligne_DTGV).Cells(1).Value = _ligne.Log_Type
                DTGV.Rows(_Ligne_DTGV).Cells(2).Value = _ligne.Log_id
                DTGV.Rows(_Ligne_DTGV).Cells(3).Value = _ligne.Log_NumDossier
                DTGV.Rows(_Ligne_DTGV).Cells(4).Value = _ligne.Log_NumFacture
                DTGV.Rows(_Ligne_DTGV).Cells(5).Value = _ligne.Log_DATA

            End If

        Next

        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' One handler serves all four search boxes; the grid is refreshed only on Enter, not on each
    ''' keystroke.
    ''' </summary>
    Private Sub Txt_Recherche_ID_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Recherche_ID.KeyDown, Txt_Recherche_Facture.KeyDown, Txt_Recherche_Dossier.KeyDown, Txt_Recherche_DATA.KeyDown

        If e.KeyCode = Keys.Enter Then

            Actualiser_DTGV()

        End If
    End Sub

End Class

#Region "Classes"

''' <summary>
''' One log entry, with every field held as a string; the filters compare them as text, and
''' Log_AllDATA is searched but never displayed.
''' </summary>
Class C_Information_Log_Dossier

    Public Log_Date As String
    Public Log_Type As String
    Public Log_id As String
    Public Log_NumFacture As String
    Public Log_NumDossier As String
    Public Log_DATA As String
    Public Log_AllDATA As String

End Class

#End Region

End Namespace
