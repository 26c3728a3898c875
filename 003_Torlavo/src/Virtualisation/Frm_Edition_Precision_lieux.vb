' Form whose Traduction method relabels four labels from a language object's model texts, and
' whose validate button ends the dialog with an OK result.
Imports Microsoft.VisualBasic.FileIO
Namespace Virtualisation
Partial Class Frm_Edition_Precision_lieux
    Public Sub Traduction(_Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
        ' When the language's database locality is empty, no label is changed and the designer
        ' texts stay.
        If _Langue.Parametres_BDD.Localite = "" Then
            Exit Sub
        End If

        Label123.Text = _Langue.Modeles.Batiment
        ' Only these three labels get a trailing colon; Label123 takes the text exactly as given.
        Label124.Text = _Langue.Modeles.Escalier & ":"
        Label125.Text = _Langue.Modeles.Etage & ":"
        Label126.Text = _Langue.Modeles.Porte & ":"
    End Sub
    Private Sub Frm_Parametres_Lettrage_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Private Sub Btn_Valider_lettre_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        ' Runs validation on the focused control, then confirms and closes the form.
        Me.Validate()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Txt_Prochaine_lettre_KeyDown(sender As Object, e As KeyEventArgs)

    End Sub

End Class
End Namespace
