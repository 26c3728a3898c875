Namespace JalviTia
''' <summary>
''' JalviTia's window: the dossiers of a folder (its sub-folders) whose name holds the text typed,
''' whatever its case; all of them while the text is empty.
''' </summary>
Friend Class Frm_Recherche_Dossier
    Inherits Form

    Friend WithEvents Txt_Recherche As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents Lst_Dossiers As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend Lbl_Repertoire As New Label With {.Dock = DockStyle.Bottom, .AutoEllipsis = True}
    Private ReadOnly _Repertoire As String

    Public Sub New(ByVal __Repertoire As String)
        _Repertoire = __Repertoire
        Text = Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme.Application_Titre_logiciel
        ClientSize = New Size(420, 360)
        Controls.Add(Lst_Dossiers)
        Controls.Add(Txt_Recherche)
        Controls.Add(Lbl_Repertoire)
        Lbl_Repertoire.Text = _Repertoire
        Actualiser()
    End Sub

    Public Shared Function Rechercher_dossiers(ByVal _Repertoire As String, ByVal _Texte As String) As List(Of String)
        If Not IO.Directory.Exists(_Repertoire) Then Return New List(Of String)
        Return IO.Directory.GetDirectories(_Repertoire).Select(Function(d) IO.Path.GetFileName(d)).
            Where(Function(nom) nom.IndexOf(_Texte, StringComparison.CurrentCultureIgnoreCase) >= 0).
            OrderBy(Function(nom) nom).ToList()
    End Function

    Private Sub Actualiser() Handles Txt_Recherche.TextChanged
        Lst_Dossiers.DataSource = Rechercher_dossiers(_Repertoire, Txt_Recherche.Text)
    End Sub
End Class
End Namespace
