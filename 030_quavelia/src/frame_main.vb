''' <summary>
''' On first load only, clears the shared firstLoad flag and starts frame_telechargement.Main.
''' </summary>
Public Class frame_main
    Private Sub frame_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not firstLoad Then Exit Sub
        firstLoad = False
        frame_telechargement.Main()
    End Sub
End Class
