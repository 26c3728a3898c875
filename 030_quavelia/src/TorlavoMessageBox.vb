''' <summary>
''' quavelia's messages: Show is a message box answering which button was pressed, ShowBulle a balloon of
''' the notification-area icon (which then takes TORLAVO_ICON).
''' </summary>
Public NotInheritable Class TorlavoMessageBox

    Public Shared Function Show(ByVal texte As String, ByVal titre As String, ByVal boutons As MessageBoxButtons, ByVal icone As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(texte, titre, boutons, icone)
    End Function

    Public Shared Sub ShowBulle(ByVal texte As String, ByVal titre As String, ByVal icone As ToolTipIcon, ByVal duree As Integer)
        TorlavoGlobals.Notification_Icone.Icon = TorlavoGlobals.TORLAVO_ICON
        TorlavoGlobals.Notification_Icone.ShowBalloonTip(duree, titre, texte, icone)
    End Sub

End Class
