' Builds an email from a recipient, subject, body and optional attachment paths, then hands it to
' one of several channels chosen by an integer code given at construction. The constructor turns
' the code into a channel name, and Envoi dispatches on that name: webmail compose pages open in
' the browser, Outlook Express is started with a mailto argument, Outlook goes through
' ClassMsOutlook, and anything else goes through MAPI on a hidden FormMAPI. Every channel swaps an
' empty recipient for the text "e-mail". Each method first calls
' C__Run_Clef_TORLAVO_fonctions_test and leaves silently when it returns False.
Imports Torlavo.Fonction_Communes
Public Class ClassEmail
    Private _LogicielEnvoiEmail As String = ""
    Private ReadOnly _to As String = ""
    Private ReadOnly _subject As String = ""
    Private ReadOnly _body As String = ""
    Private ReadOnly _files As List(Of String) = Nothing

    Private ReadOnly Property LogicielEnvoiEmail As String
        Get
            Return _LogicielEnvoiEmail
        End Get
    End Property

    ''' <summary>
    ''' The code is mapped as follows: 1 is Outlook, 22 Outlook Express, 23 to 26 the webmail
    ''' services, and any other value, including the default 2, becomes "MAPI". If the opening test
    ''' fails, the fields keep their empty defaults.
    ''' </summary>
    Sub New(ByVal [to] As String, Optional [subject] As String = "", Optional [body] As String = "", Optional [files] As List(Of String) = Nothing, Optional ByVal __LogicielEnvoiEmail_1Outlook_2MAPI As Integer = 2)

        On Error GoTo Erreur
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then Exit Sub

        _to = [to]
        _subject = [subject]
        _body = [body]
        _files = [files]

        ' Each match exits at once, so later checks are skipped; for example, 23 stores "GMail"
        ' and never reaches the MAPI default.
        If __LogicielEnvoiEmail_1Outlook_2MAPI = 1 Then _LogicielEnvoiEmail = "Microsoft Office Outlook" : Exit Sub
        If __LogicielEnvoiEmail_1Outlook_2MAPI = 22 Then _LogicielEnvoiEmail = "Microsoft Outlook Express" : Exit Sub
        If __LogicielEnvoiEmail_1Outlook_2MAPI = 23 Then _LogicielEnvoiEmail = "GMail" : Exit Sub
        If __LogicielEnvoiEmail_1Outlook_2MAPI = 24 Then _LogicielEnvoiEmail = "Yahoo Mail" : Exit Sub
        If __LogicielEnvoiEmail_1Outlook_2MAPI = 25 Then _LogicielEnvoiEmail = "HotMail" : Exit Sub
        If __LogicielEnvoiEmail_1Outlook_2MAPI = 26 Then _LogicielEnvoiEmail = "AOL Mail" : Exit Sub

        ' Any unmatched code lands here; for example, 2 or 7 both give "MAPI".
        _LogicielEnvoiEmail = "MAPI"
        Exit Sub

Erreur:
        ' The error is reported through Message_erreur, and Resume Next then continues with the
        ' statement after the one that failed, so the remaining steps still run.
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 2, False, "", False, False, False) Then realiser_un_resume_next()
        Resume Next
    End Sub

    Sub Envoi()

        On Error GoTo Erreur
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then Exit Sub

        Call Message_erreur("Config Mail: " & LogicielEnvoiEmail, Nothing, 0, False, "", False, True, True)
        ' The Case strings must match the constructor's names exactly, or the message falls
        ' through to MAPI.
        Select Case LogicielEnvoiEmail
            Case "GMail"
                ' Occurrences of vbcr_vbnet() in the body become line feeds, and subject and body
                ' are percent-escaped while the recipient is inserted unescaped. Attachments are
                ' not passed on any webmail URL.
                Shell_Simple_OpenExplorer_OpenURL(String.Format("https://mail.google.com/mail/?view=cm&fs=1&to={0}&su={1}&body={2}", If(_to = "", "e-mail", _to), Uri.EscapeDataString(_subject), Uri.EscapeDataString(Remplacer(_body, vbcr_vbnet(), vbLf, True))))
            Case "Yahoo Mail"
                Shell_Simple_OpenExplorer_OpenURL(String.Format("http://compose.mail.yahoo.com/?to={0}&subj={1}&body={2}", If(_to = "", "e-mail", _to), Uri.EscapeDataString(_subject), Uri.EscapeDataString(Remplacer(_body, vbcr_vbnet(), vbLf, True))))
            Case "HotMail"
                Shell_Simple_OpenExplorer_OpenURL(String.Format("https://mail.live.com/default.aspx?rru=compose&to={0}&subject={1}&body={2}", If(_to = "", "e-mail", _to), Uri.EscapeDataString(_subject), Uri.EscapeDataString(Remplacer(_body, vbcr_vbnet(), vbLf, True))))
            Case "AOL Mail"
                Shell_Simple_OpenExplorer_OpenURL(String.Format("http://mail.aol.com/mail/compose-message.aspx?to={0}&subject={1}&body={2}", If(_to = "", "e-mail", _to), Uri.EscapeDataString(_subject), Uri.EscapeDataString(Remplacer(_body, vbcr_vbnet(), vbLf, True))))
            Case "Microsoft Office Outlook"
                Call Fn_ClassMsOutlook_EnvoiMail()
            Case "Microsoft Outlook Express"
                ' Only ASCII characters are percent-encoded, so spaces no longer split the argument;
                ' accented letters go as they are, in the code page Outlook Express reads them in.
                Process.Start("C:\Program Files\Outlook Express\msimn.exe", String.Format("/mailurl:mailto:{0}?subject={1}&Body={2}", If(_to = "", "e-mail", _to), System.Text.RegularExpressions.Regex.Replace(_subject, "[\x00-\x7F]", Function(c) Uri.EscapeDataString(c.Value)), System.Text.RegularExpressions.Regex.Replace(_body, "[\x00-\x7F]", Function(c) Uri.EscapeDataString(c.Value))))

            Case Else
                Call Fn_ClassMAPI_EnvoiMail()
        End Select
        Exit Sub

Erreur:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 2, False, "", False, False, False) Then realiser_un_resume_next()
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the text after the last backslash by walking the path from its end. For "C:\a\b.txt"
    ''' it builds "t", "xt", … "b.txt" and stops at the backslash at position 5. A path with no
    ''' backslash comes back whole, and "" returns "".
    ''' </summary>
    Private Function Selectionner_fichier_nom_avec_extension(ByVal s As String) As String

        On Error GoTo Erreur
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then Exit Function

        Dim ss$ = s
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then Return ""

        For i = 0 To Len(s) - 1
            If Mid(s, Len(s) - i, 1) = "\" Then Exit For
            ss = Right(s, i + 1)
        Next
        Selectionner_fichier_nom_avec_extension = ss
        Exit Function

Erreur:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 2, False, "", False, False, False) Then realiser_un_resume_next()
        Resume Next
    End Function
    Private Sub Fn_ClassMsOutlook_EnvoiMail()

        On Error GoTo Erreur
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then Exit Sub

        ' The attachment list is passed as it stands and may be Nothing.
        ClassMsOutlook.EnvoiMail(If(_to = "", "e-mail", _to), _subject, _body, _files)
        Exit Sub

Erreur:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 2, False, "", False, False, False) Then realiser_un_resume_next()
        Resume Next
    End Sub
    ''' <summary>
    ''' The order matters: SignOn must come before its SessionID is copied to the messages control,
    ''' and Compose must come before the fields are set. MsgIndex -1 addresses the compose buffer.
    ''' </summary>
    Private Sub Fn_ClassMAPI_EnvoiMail()

        Dim f As FormMAPI = Nothing

        On Error GoTo Erreur
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then Exit Sub

        f = New FormMAPI
        f.Visible = False
        f.AxMAPISession1.SignOn()
        f.AxMAPIMessages1.SessionID = f.AxMAPISession1.SessionID
        f.AxMAPIMessages1.Compose()
        f.AxMAPIMessages1.MsgIndex = -1
        f.AxMAPIMessages1.RecipDisplayName = If(_to = "", "e-mail", _to)
        f.AxMAPIMessages1.MsgSubject = _subject

        If _files IsNot Nothing Then
            ' When attachments are present, an empty body is given one character per attachment, since MAPI
            ' places attachments at positions within the note text.
            If _body = "" Then
                ' With no attachments in a non-Nothing list, Math.Max still yields one character.
                f.AxMAPIMessages1.MsgNoteText = New String("-"c, Math.Max(1, _files.Count))
            Else
                f.AxMAPIMessages1.MsgNoteText = _body
            End If

            Dim i As Integer = 0
            For Each s As String In _files
                ' Attachment n is placed at character n of the note, so the filler text above
                ' keeps every position from 0 to Count-1 inside the text.
                f.AxMAPIMessages1.AttachmentIndex = i
                f.AxMAPIMessages1.AttachmentPosition = i
                f.AxMAPIMessages1.AttachmentName = Selectionner_fichier_nom_avec_extension(s)
                f.AxMAPIMessages1.AttachmentPathName = s
                i += 1
            Next
        Else
            f.AxMAPIMessages1.MsgNoteText = _body
        End If

        ' True asks the MAPI control to show its send dialog rather than sending straight away.
        f.AxMAPIMessages1.Send(True)

        ' SignOff is called only when a session was actually opened, that is, when the ID is
        ' nonzero.
        If f.AxMAPISession1.SessionID <> 0 Then
            f.AxMAPISession1.SignOff()
        End If
        f.Close()
        Exit Sub

Erreur:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 2, False, "", False, False, False) Then realiser_un_resume_next()
        Resume Next
    End Sub
End Class
