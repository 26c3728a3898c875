' Shows the module files of one supplementary data set in a grid, where the user can preview a
' file or send it on. Load only starts a timer, and the first tick stops it and fills the grid, so
' the form can appear before the folder is scanned. Each row keeps the file's full path in the
' Source column, which the two click handlers read back.
Namespace Virtualisation
Partial Friend Class Frm_Modif_Missions_Suppl_Liste
    ''' <summary>
    ''' Must be assigned before the form loads, because both the folder scan and the transfer build
    ''' their paths from it.
    ''' </summary>
    Public _C_modules_Supplementaire As Torlavo.Fonction_Communes.C_modules_Supplementaire

    Public Sub Traduction(ByVal _Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub

    Private Sub Frm_Modif_presta_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer_load_images.Start()
    End Sub

    Private Sub Timer_load_images_Tick(sender As Object, e As EventArgs) Handles Timer_load_images.Tick
        ' The timer is stopped first, so the grid is filled only once.
        Timer_load_images.Stop()

        Actualiser_DTGV()
    End Sub
    Private Sub Actualiser_DTGV()
        Application.DoEvents()

        Me.DTGV_Liste.Rows.Clear()

        ' The folder is the base path plus Mise_a_disposition\Jeux_de_donnees\ plus _Nom_dossier;
        ' if that folder does not exist, GetFiles throws.
        Dim tmp_liste_Fichier_module As String() = System.IO.Directory.GetFiles(System.IO.Path.Combine(_C_modules_Supplementaire._Chemin_passage_programme_de_virtualisation, "Mise_a_disposition\Jeux_de_donnees\" & _C_modules_Supplementaire._Nom_dossier))
        For Each Fichier_module As String In tmp_liste_Fichier_module
            ' The match is case-insensitive and can be anywhere in the path: with _Nom_dossier
            ' "ABC", "module_abc_1.docx" is kept and "ABC.docx" is skipped.
            If CBool(InStr(1, Fichier_module, "Module_" & _C_modules_Supplementaire._Nom_dossier & "_", CompareMethod.Text)) = True Then

                Application.DoEvents()
                ' The columns are the full path, an empty choice cell, the name without extension,
                ' and the preview label.
                DTGV_Liste.Rows.Add(Fichier_module, Nothing, System.IO.Path.GetFileNameWithoutExtension(Fichier_module), "Aperçu")
            End If
        Next

        Me.DTGV_Liste.ClearSelection()
        For Each Ligne As DataGridViewRow In DTGV_Liste.Rows
            Application.DoEvents()
        Next
    End Sub

    Private Sub DTGV_Liste_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DTGV_Liste.CellContentClick
        ' A RowIndex of -1 means a header click, which is ignored.
        If Val(e.RowIndex) = -1 OrElse e.ColumnIndex <> DTGV_Liste_Apercu.Index Then
            Exit Sub
        End If

        Dim file_path As String = Me.DTGV_Liste.Rows(e.RowIndex).Cells(DTGV_Liste_Source.Index).Value
        Torlavo.Fonction_Communes.Fonctions_diverses.Open_Word_Viewer(file_path)
    End Sub

    Private Sub DTGV_Liste_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Liste.CellClick
        ' Clicks on the preview column are left to CellContentClick, so they do not also trigger a
        ' transfer.
        If Val(e.RowIndex) = -1 OrElse e.ColumnIndex = DTGV_Liste_Apercu.Index Then
            Exit Sub
        End If

        If e.ColumnIndex = DTGV_Liste_ColumnChoisir.Index Then
            Dim file_path As String = Me.DTGV_Liste.Rows(e.RowIndex).Cells(DTGV_Liste_Source.Index).Value
            ' The path is rebuilt from the base folder and the file name rather than taken from
            ' the stored path.
            Torlavo.Fonction_Communes.Fonctions_diverses.Transfert_fichier_sharepoint_professionnel(_C_modules_Supplementaire._Chemin_passage_programme_de_virtualisation + "\Mise_a_disposition\Jeux_de_donnees\" & _C_modules_Supplementaire._Nom_dossier + "\" + System.IO.Path.GetFileName(file_path), Me)
        End If
    End Sub
End Class
End Namespace
