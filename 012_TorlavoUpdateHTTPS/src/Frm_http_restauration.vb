Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Permet la restauration d'un version ou d'un fichier
''' </summary>
''' <remarks></remarks>
Friend Class Frm_http_restauration
    Private _fichier_averifier As String
    Dim _Frm_http_Explorateur As Frm_http_Explorateur

    Public Sub New(ByVal __fichier_averifier As String, ByRef __Frm_http_Explorateur As Frm_http_Explorateur)
        InitializeComponent()
        _fichier_averifier = __fichier_averifier
        _Frm_http_Explorateur = __Frm_http_Explorateur

    End Sub

    Public Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    ''' <summary>
    ''' Lists the saved versions of the file given to the constructor (its server path).
    ''' </summary>
    Private Sub Frm_http_restauration_Load(sender As Object, e As EventArgs) Handles Me.Load
        DTGV_Fichiers.Visible = False
        Label1.Text = "  Recherche des archives correspondante "
        Dim Global_Inet_Reponse As String
        ' Recherche les archives
        Global_Inet_Reponse = Liste_des_archives_internet(_fichier_averifier)

        'Si vide effectue la recherche via le thread, qui traite aussi "-1" (aucune version)
        If Global_Inet_Reponse = "" Or Global_Inet_Reponse = "-1" Then
            Me.Text = "Version précédente du fichier"

            Liste_des_archives_tread(_fichier_averifier)

        Else
            ' Pas besoin de recherche en thread
            Liste_des_archives_tr(Global_Inet_Reponse)


        End If

    End Sub
    Private Sub Liste_des_archives_tread(reperoire As String)
        ' The pause runs on the calling thread, which here is the form's Load.
        Threading.Thread.Sleep(500)
        'Jette le tread dans la fonction de remplissage de liste
        Dim Global_Inet_Reponse As String
        Global_Inet_Reponse = Liste_des_archives_internet(reperoire)
        ' "-1" means no saved version exists and ends the retries.
        If Global_Inet_Reponse = "-1" Then

            DTGV_Fichiers.Visible = True
            Label1.Text = "  Pas de version de ce fichier sauvegarder !"
            Exit Sub
        End If
        ' Boucle si donne pas de base
        If Global_Inet_Reponse = "" Then
            ' An empty answer means the server has nothing yet, so this asks again after another
            ' 500 ms pause until it gets "-1" or data.
            Liste_des_archives_tread(reperoire)
        Else
            Liste_des_archives_tr(Global_Inet_Reponse)
        End If
        Me.Text = Me.Text & " " & Global_Inet_Reponse.Split(vbCrLf)(0)
    End Sub

    Private Function Liste_des_archives_internet(reperoire As String) As String
        'Recuperer info connect BDD
        Dim info_acces_base As String
        ' The command, path and base ID are sent separated by null characters.
        info_acces_base = _Frm_http_Explorateur.dialogue_client_serveur("getliste_archive_version" & vbNullChar & reperoire & vbNullChar & _Frm_http_Explorateur.ID_base)
        If info_acces_base = "-1" Then
            Return "-1"
        End If
        Return info_acces_base

    End Function

    Private Sub Liste_des_archives_tr(Global_Inet_Reponse As String)
        Label1.Text = "  Pas de version de ce fichier sauvegarder !"
        ' A blank answer keeps the "no version" message and leaves the grid hidden.
        If Trim(Global_Inet_Reponse) = vbNullString Then
            Exit Sub

        End If

        ' Remplissage de la liste
        Dim Tab_reponse() As String
        Tab_reponse = Global_Inet_Reponse.Split(vbLf)

        ' Vide la liste et les images associé
        DTGV_Fichiers.Rows.Clear()
        ' Rempli la liste
        For Each elem In Tab_reponse

            If elem.Trim = "" Then Continue For
            ' Recupere le fichier
            Dim fic_info() As String = elem.Split(vbTab)

            ' Va chercher l'icône associée
            Dim ic_ = Torlavo.Fonction_Communes.C_Icone_Fichiers.Icone_Associe(Torlavo.Fonction_Communes.C_Icone_Fichiers.IconeTailleFolder.SmallIcon, fic_info(3), True)

            ' Columns are icon, name, path, type, size, date, button, so each record needs at
            ' least nine tab fields. Field 3 fills the name, 5 the path, 8 the type, 6 the size
            ' and 7 the date.
            Dim row As String() = New String() {0, fic_info(3), fic_info(5), fic_info(8), fic_info(6), fic_info(7), ""}
            ' Ajoute le fichier
            DTGV_Fichiers.Rows.Add(row)
            ' The string row cannot carry an image, so the placeholder 0 in cell 0 is replaced by
            ' the icon on the row just added.
            DTGV_Fichiers.Rows.Item(DTGV_Fichiers.Rows.Count - 1).Cells(0).Value = ic_

        Next
        Label1.Text = "  L'un des fichiers ci dessous, est une sauvegarde datée du document sélectionné. Restaurer celui de votre choix."
        DTGV_Fichiers.Visible = True


    End Sub

    Private Sub DTGV_Fichiers_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Fichiers.CellContentClick
        ' Only the Restaurer button column, index 6, is handled.
        If e.ColumnIndex <> 6 Then Exit Sub
        ' The server puts the version (its folder and name) back in place of the file.
        Label1.Text = "  " & _Frm_http_Explorateur.dialogue_client_serveur("restaurer_archive" & vbNullChar & DTGV_Fichiers.Rows(e.RowIndex).Cells(2).Value & "/" & DTGV_Fichiers.Rows(e.RowIndex).Cells(1).Value & vbNullChar & _Frm_http_Explorateur.ID_base)
        Me.DialogResult = DialogResult.OK

    End Sub
End Class
