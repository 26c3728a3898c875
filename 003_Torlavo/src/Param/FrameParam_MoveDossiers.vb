' Holds two Boolean flags and a load handler that stops early once _formLoaded is True; LoadConfig
' hands its work to SetTags.
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel
Namespace Param
Friend Class FrameParam_MoveDossiers
    Private _noEvents As Boolean
    Private _formLoaded As Boolean

    Public Sub Traduction(_Langue As C_Langue_Logiciel)

    End Sub

    Private Sub OnLoadFrameParam(sender As Object, e As EventArgs) Handles Me.Load
        ' Returns at once when _formLoaded is already True.
        If _formLoaded Then
            Exit Sub
        End If
    End Sub


    Private Sub LoadConfig()
        SetTags()
    End Sub

    Private Sub SetTags()

    End Sub

    Private Sub OnClickButton(sender As Object, e As EventArgs)

    End Sub
End Class
End Namespace
