Imports System.Windows.Forms
Imports VIBlend.WinForms.Controls
Imports System.Xml.Serialization
Imports System
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Fonction_LDiag
Partial Friend Class Frm_Changer_Langue
    ''' <summary>
    ''' Ajouter une ligne à la grille
    ''' </summary>
    ''' <param name="DTGV"></param>
    ''' <param name="_check"></param>
    ''' <param name="_Value"></param>
    ''' <param name="_Valeur_Value"></param>
    Public Sub Ajouter_une_ligne(ByRef DTGV As DataGridView, ByVal _check As Boolean, ByVal _Value As String, ByVal _Valeur_Value As Integer)
        'Ajouter une ligne à la grille
        Dim Index As Integer = DTGV.Rows.Add()
        'remplissage le nom
        DTGV.Rows(Index).Cells(0).Value = _check
        'remplissage de la valeur
        DTGV.Rows(Index).Cells(1).Value = _Value
        'remplissage de la valeur ID
        DTGV.Rows(Index).Cells(2).Value = _Valeur_Value

    End Sub


    ''' <summary>
    ''' Traduire le formulaire dans la langue
    ''' </summary>
    ''' <param name="_Langue"></param>
    Public Sub Traduction(ByVal _Langue As [C_Langue_Logiciel])
        'Traduction du logiciel
        _Langue.Traduire(Me, "Frm_Changer_Langue")
    End Sub


    ''' <summary>
    ''' Grille des langues (contenu du CLIC)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DTGV_Langue_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Langue.CellContentClick


    End Sub

    Private Sub DTGV_Langue_CellClick(sender As Object,
                                      e As DataGridViewCellEventArgs) Handles DTGV_Langue.CellClick

    End Sub

    ''' <summary>
    ''' GRILLE_1 - 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DTGV_Langue_MouseClick(sender As Object, e As MouseEventArgs) Handles DTGV_Langue.MouseClick

    End Sub

    ''' <summary>
    ''' Grille 1 SUppr
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DTGV_Langue_KeyUp(sender As Object, e As KeyEventArgs) Handles DTGV_Langue.KeyUp

        'Si supprimer
        If e.KeyCode = Keys.Delete Then
            ' Pour chaque ligne et colonne sélectionnée
            For Each Cellule As DataGridViewCell In CType(sender, DataGridView).SelectedCells

            Next

        End If
    End Sub


    ''' <summary>
    ''' Grille des pays (contenu du CLIC)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DTGV_Pays_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Pays.CellContentClick


    End Sub

    Private Sub DTGV_Pays_CellClick(sender As Object,
                                    e As DataGridViewCellEventArgs) Handles DTGV_Pays.CellClick

    End Sub

    ''' <summary>
    ''' GRILLE_1 - 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DTGV_Pays_MouseClick(sender As Object, e As MouseEventArgs) Handles DTGV_Pays.MouseClick

    End Sub

    ''' <summary>
    ''' Grille 1 SUppr
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DTGV_Pays_KeyUp(sender As Object, e As KeyEventArgs) Handles DTGV_Pays.KeyUp

        'Si supprimer
        If e.KeyCode = Keys.Delete Then
            ' Pour chaque ligne et colonne sélectionnée
            For Each Cellule As DataGridViewCell In CType(sender, DataGridView).SelectedCells

            Next

        End If
    End Sub

    Private Sub PictureBox_FR_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub PictureBox_US_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub PictureBox_ES_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub PictureBox_ES_MouseDown(sender As Object, e As MouseEventArgs)


    End Sub

    Private Sub PictureBox_FR_MouseDown(sender As Object, e As MouseEventArgs)


    End Sub

    Private Sub PictureBox_US_MouseDown(sender As Object, e As MouseEventArgs)


    End Sub

    Private Sub Btn_selectionner_Click(sender As Object, e As EventArgs)


    End Sub
End Class
End Namespace
