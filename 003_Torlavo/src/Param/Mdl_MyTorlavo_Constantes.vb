Namespace Param
''' <summary>
''' How a mail goes out through Outlook (ClassEmail): every mode composes and sends it.
''' </summary>
Friend Module Mdl_MyTorlavo_Constantes
    Friend Enum Constantes_Email_Type_Envoi_Mail
        Outlook_Par_Defaut
        Outlook_Avec_Display
        Outlook_Sans_Display
        Envoi_Mail_Officiel
    End Enum

    Friend C_Constante_Email_Type_Envoi_Mail As Constantes_Email_Type_Envoi_Mail = Constantes_Email_Type_Envoi_Mail.Envoi_Mail_Officiel
End Module
End Namespace
