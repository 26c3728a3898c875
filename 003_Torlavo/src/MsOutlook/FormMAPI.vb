' Form hosting the MAPI session and message controls used to send mail.
Namespace MsOutlook
Partial Class FormMAPI

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
