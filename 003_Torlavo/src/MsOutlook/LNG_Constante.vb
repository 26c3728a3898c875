Namespace MsOutlook
''' <summary>
''' Texts of the mail sending, in French, the language the program is written in.
''' </summary>
Friend Class LNG_Constante
    Friend Class Constantes_
        Friend Const Constante_Email_Send_Message_Correctly As String = "Le message a été envoyé."
    End Class
End Class
End Namespace
