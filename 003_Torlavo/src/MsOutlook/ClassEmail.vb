Imports Microsoft.Office.Interop

Namespace MsOutlook
''' <summary>
''' Holds one message (recipient, subject, body, attachment paths) and sends it once through Outlook
''' or MAPI when Envoi is called.
''' </summary>
Friend Class ClassEmail
    ' Variables de classe
    Private _LogicielEnvoiEmail As String
    Private ReadOnly _to As String
    Private ReadOnly _subject As String
    Private ReadOnly _body As String
    Private ReadOnly _files As List(Of String)
    ' Définit quel logiciel sera utilisé pour Envoyer l'email, 1 = Outlook, 2 = MAPI
    Private ReadOnly Property LogicielEnvoiEmail As String
        Get
            Return _LogicielEnvoiEmail
        End Get
    End Property

    ''' <summary>
    ''' The last argument picks the sender: 1 means Outlook, any other value means MAPI. It defaults
    ''' to 2, so ClassMsOutlook.EnvoiMail always goes through MAPI.
    ''' </summary>
    Public Sub New([to] As String, Optional subject As String = "", Optional body As String = "", Optional files As List(Of String) = Nothing, Optional __LogicielEnvoiEmail_1Outlook_2MAPI As Integer = 2)
        _to = [to]
        _subject = subject
        _body = body
        _files = files
        _LogicielEnvoiEmail = CStr(__LogicielEnvoiEmail_1Outlook_2MAPI)
    End Sub

    ''' <summary>
    ''' Fonction principale d'envoi d'email
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Envoi()
        ' The stored string "1" equals 1 here because Visual Basic converts it to a number for the
        ' comparison.
        If _LogicielEnvoiEmail = 1 Then
            Fn_ClassMsOutlook_EnvoiMail()
        Else
            Fn_ClassMAPI_EnvoiMail()
        End If
    End Sub
    ''' <summary>
    ''' Usage privé, sert a retourner le nom de fichier avec son extension, sans le chemin d'accès
    ''' </summary>
    ''' <param name="s">Format du fichier avec le chemin d'accès vers le fichier</param>
    ''' <returns>Format du fichier final avec son extension</returns>
    ''' <remarks>Usage privé uniquement. Meme fonction que dans Mod_Fonctions.vb mais ajout ici pour facilité la réutilisation de cette DLL</remarks>
    Private Function Selectionner_fichier_nom_avec_extension(s As String) As String
        Dim ii0, ii1 As Integer
        ' If the path contains any "/", only "/" counts as a separator. With no separator at all,
        ' InStrRev returns 0 and the name starts at character 1.
        If InStr(s, "/") <> 0 Then
            ii0 = InStrRev(s, "/") + 1
        Else
            ii0 = InStrRev(s, "\") + 1
        End If
        ii1 = InStrRev(s, ".") - 1
        If ii1 < ii0 - 1 Then Return Mid(s, ii0)
        ' Example: "C:\docs\rapport.pdf" gives ii0 = 9 and ii1 = 15, so Mid returns "rapport" and
        ' Right returns ".pdf".
        Return Mid(s, ii0, ii1 - ii0 + 1) & Right(s, Len(s) - ii1)
    End Function
    '_________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________
    '-------------------MS Outlook
    Private Sub Fn_ClassMsOutlook_EnvoiMail()
        Dim OutlookApp As New Outlook.Application
        Dim Nameapace As Outlook.NameSpace
        Dim olFolder As Outlook.MAPIFolder
        Dim Mail As Outlook.MailItem
        Dim oFile As String
        ' Get the MAPI namespace
        Nameapace = OutlookApp.GetNamespace("MAPI")
        ' Passe dans la boite mail inbox
        olFolder = Nameapace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)

        ' What to do with the inbox
        Select Case Torlavo.Param.Mdl_MyTorlavo_Constantes.C_Constante_Email_Type_Envoi_Mail
            Case Torlavo.Param.Mdl_MyTorlavo_Constantes.Constantes_Email_Type_Envoi_Mail.Outlook_Par_Defaut,
                 Torlavo.Param.Mdl_MyTorlavo_Constantes.Constantes_Email_Type_Envoi_Mail.Outlook_Avec_Display,
                 Torlavo.Param.Mdl_MyTorlavo_Constantes.Constantes_Email_Type_Envoi_Mail.Outlook_Sans_Display,
                 Torlavo.Param.Mdl_MyTorlavo_Constantes.Constantes_Email_Type_Envoi_Mail.Envoi_Mail_Officiel
                ' Create a new item.
                Mail = olFolder.Items.Add
                Mail.To = _to
                Mail.Subject = _subject
                Mail.Body = _body
                ' S'il y a des fichiers associées au mail, alors
                If _files IsNot Nothing Then
                    ' Add attachment.
                    For Each oFile1 In _files
                        Dim oAttachments As Outlook.Attachments = Mail.Attachments
                        oFile = Selectionner_fichier_nom_avec_extension(oFile1)
                        ' Position 1 and a display name without the folder path, so the recipient
                        ' sees only the file name.
                        oAttachments.Add(oFile1, Outlook.OlAttachmentType.olByValue, 1, oFile)
                    Next
                End If
                Mail.Display(False)
                ' Send.
                Mail.Send()
        End Select
    End Sub
    '_________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________
    '-------------------MS MAPI---------------
    Private Sub Fn_ClassMAPI_EnvoiMail()
        ' The form is only a host for the MAPI ActiveX controls and is never shown here.
        Dim oFormMAPI As New FormMAPI()
        Try
        With oFormMAPI.AxMAPISession1
            .DownLoadMail = True
            .NewSession = True ' fais en sorte que la session se ferme entre chaque envoi
            .UserName = "Profile Torlavo Client"
            .Password = ""
            .SignOn()
        End With
        Try
        With oFormMAPI.AxMAPIMessages1
            .SessionID = oFormMAPI.AxMAPISession1.SessionID
            .Action = 1
            .MsgIndex = .MsgCount
            .RecipAddress = _to
            .MsgSubject = _subject
            .MsgNoteText = _body
            ' S'il y a une entree sur le tableau, alors 
            If _files IsNot Nothing Then
                ' On rempli les fichiers si c'est le cas 
                .AttachmentCount = _files.Count
                ' AttachmentCount is set before the loop, then each index from 0 to Count - 1 is
                ' selected and filled.
                For Cnt = 0 To _files.Count - 1
                    .AttachmentIndex = Cnt
                    .AttachmentName = Selectionner_fichier_nom_avec_extension(_files.Item(Cnt))
                    .AttachmentPathName = _files.Item(Cnt)
                Next
            Else
                .AttachmentCount = 0
            End If
            ' Resolve the name.
            .Action = 13
            ' Send.
            .Action = 3
        End With
        Finally
            oFormMAPI.AxMAPISession1.SignOff()
        End Try
        ' This is reached only if no step above threw. There is no Catch here, so a MAPI error goes
        ' up to the caller of Envoi.
        MsgBox(LNG_Constante.Constantes_.Constante_Email_Send_Message_Correctly)
        Finally
            oFormMAPI.Dispose()
        End Try
    End Sub
    '_________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________________
End Class
End Namespace
