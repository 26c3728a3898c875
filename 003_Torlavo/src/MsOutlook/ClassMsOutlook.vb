' Drives a locally installed Outlook through COM interop to schedule appointments, copy contacts
' between the application and Outlook's contacts folder, and send mail. Appointment and contact
' work is wrapped by ShowWarning, which shows a warning form, runs the given delegate on the
' calling thread and then closes the form whatever happens. Each worker gets Outlook from
' CreateOutlookInstance, which attaches to a running instance before starting a new one. The
' worker records the COM objects it touches so that ReleaseComObjects can free them at the end.
' Errors inside the workers are caught and dropped, so callers get no sign of failure.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Office.Interop

Namespace MsOutlook
Friend Class ClassMsOutlook
    ''' <summary>
    ''' Shared by all callers; it holds the warning form only between ShowWarning and HideWarning,
    ''' which resets it to Nothing.
    ''' </summary>
    Private Shared _frameWarning As ClassMsOutlookWarning = Nothing
    Private Shared _outlookApp As Object = Nothing
    ''' <summary>
    ''' When set, the warning form is shown and closed through Invoke on this form's thread, with
    ''' this form as owner; otherwise it is shown without an owner on the current thread.
    ''' </summary>
    Private Shared _parentForm As Form
    ''' <summary>
    ''' Builds a RendezVous from the arguments and schedules it while the warning form is shown.
    ''' Duration is carried as an end Date, not as minutes: a start of 09:00 with 90 minutes gives
    ''' Duration and EndTime of 10:30.
    ''' </summary>
    Public Shared Sub Creer_Render_vous_outlook(Localisation As String, Tache As String, Diagnostiqueur As String, Date_debut As Date, Duration_minutes As Integer, Notes_Body As String)
        Dim RV As New RendezVous()
        With RV
            .Body = Notes_Body
            .Duration = Date_debut.AddMinutes(Duration_minutes)
            .EndTime = .Duration
            .StartTime = Date_debut
            .Subject = Tache
            .Resources = Diagnostiqueur
            .Location = Localisation
        End With
        ' Planifier is bound to this instance, so the delegate carries the filled fields into
        ' ShowWarning.
        Dim oFunc As FuncDelegate = AddressOf RV.Planifier
        ClassMsOutlook.ShowWarning(oFunc)
    End Sub
    ''' <summary>
    ''' Moves a list of contacts between the application and Outlook's default contacts folder; each
    ''' public call sets or refills ContactList first, then runs its worker while the warning form
    ''' is shown.
    ''' </summary>
    Friend Class CarnetAdresse
        Public ContactList As List(Of Contact)
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Exports Outlook's address book: ContactList gets every contact of Outlook's contacts folder
        ''' (its caller, 002's address book, reads them right after).
        ''' </summary>
        Public Sub Export()
            ' A new list each time, so a second Export does not append to the first result.
            ContactList = New List(Of Contact)()
            ClassMsOutlook.ShowWarning(AddressOf LectureInternal)
        End Sub
        Private Sub LectureInternal()
            Try
                ' Late bound: folder and items are Object, so property names are resolved at run
                ' time against each Outlook item.
                Dim folder = ClassMsOutlook.CreateOutlookInstance().GetNamespace("MAPI").GetDefaultFolder(10) 'Outlook.OlDefaultFolders.olFolderContacts
                ' Any failure, from Outlook being unavailable to an item lacking one of these
                ' properties, ends the loop silently; ContactList then holds only the contacts
                ' read before it.
                For Each item In folder.Items
                    ContactList.Add(New Contact With {.CompanyName = item.CompanyName, .FullName = item.FullName,
                        .BusinessAddress = item.BusinessAddress, .BusinessAddressPostalCode = item.BusinessAddressPostalCode,
                        .BusinessAddressCity = item.BusinessAddressCity, .BusinessTelephoneNumber = item.BusinessTelephoneNumber,
                        .MobileTelephoneNumber = item.MobileTelephoneNumber, .Email1Address = item.Email1Address,
                        .BusinessFaxNumber = item.BusinessFaxNumber, .BusinessHomePage = item.BusinessHomePage})
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Adds each entry of ContactList as a new item in the contacts folder and saves it;
        ''' entries are not matched against existing ones, so sending the same contact twice yields
        ''' two Outlook contacts.
        ''' </summary>
        Private Sub ExportInternal()
            Try
                Dim outlookApp As Object = ClassMsOutlook.CreateOutlookInstance()
                Dim comObjects = New List(Of Object)()
                Try
                    Dim [nameSpace] = outlookApp.GetNamespace("MAPI")
                    comObjects.Add([nameSpace])
                    Dim folder = [nameSpace].GetDefaultFolder(10) 'Outlook.OlDefaultFolders.olFolderContacts
                    comObjects.Add(folder)
                    For Each oContact In Me.ContactList
                        ' Items is fetched again for each contact and tracked, so every COM
                        ' reference taken in the loop is released afterwards.
                        Dim folderItems = folder.Items
                        comObjects.Add(folderItems)
                        Dim item = folderItems.Add() 'Outlook.OlItemType.olContactItem
                        comObjects.Add(item)
                        With item
                            .CompanyName = oContact.CompanyName
                            .FullName = oContact.FullName
                            .BusinessAddress = oContact.BusinessAddress
                            .BusinessAddressPostalCode = oContact.BusinessAddressPostalCode
                            .BusinessAddressCity = oContact.BusinessAddressCity
                            .BusinessTelephoneNumber = oContact.BusinessTelephoneNumber
                            .MobileTelephoneNumber = oContact.MobileTelephoneNumber
                            .Email1Address = oContact.Email1Address
                            .BusinessFaxNumber = oContact.BusinessFaxNumber
                            .BusinessHomePage = oContact.BusinessHomePage
                            item.Save()
                        End With
                    Next
                Catch ex As Exception
                End Try
                ' Runs after the inner Catch, so objects gathered before a failure are still
                ' released.
                ReleaseComObjects(comObjects)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Wraps one contact in a list so that both overloads go through the same path.
        ''' </summary>
        Public Sub Import(cont As Contact)
            Dim liste As New List(Of Contact)
            liste.Add(cont)
            Import(liste)
        End Sub
        ''' <summary>
        ''' Imports the contacts given into Outlook's address book (as 002's address book calls it).
        ''' </summary>
        Public Sub Import(cont As List(Of Contact))
            ' ContactList now refers to the caller's list itself; ExportInternal reads it while
            ' the warning form is shown.
            ContactList = cont
            ClassMsOutlook.ShowWarning(AddressOf ExportInternal)
        End Sub
        Private Sub ImportInternal(cont As Object)
            Try
                Dim outlookApp As Object = ClassMsOutlook.CreateOutlookInstance()
                If outlookApp Is Nothing Then Return
                Dim compObjects As New List(Of Object)
                Try
                    Dim [nameSpace] = outlookApp.GetNamespace("MAPI")
                    compObjects.Add([nameSpace])
                    Dim folder = [nameSpace].GetDefaultFolder(10) 'Outlook.OlDefaultFolders.olFolderContacts
                    compObjects.Add(folder)
                    For Each oContact In cont
                        Dim filter = New StringBuilder()
                        filter.Append($"[CompanyName] = '{If(oContact.CompanyName, String.Empty).Replace("'", "''")}'")
                        If Not String.IsNullOrEmpty(oContact.FullName) Then
                            filter.Append($" AND [FullName] = '{oContact.FullName.Replace("'", "''")}'")
                        End If
                        If Not String.IsNullOrEmpty(oContact.Email1Address) Then
                            filter.Append($" AND [Email1Address] = '{oContact.Email1Address.Replace("'", "''")}'")
                        End If
                        Dim items = folder.Items.Restrict(filter.ToString())
                        compObjects.Add(items)
                        items.Sort("[FullName]")
                        Dim item = items.GetFirst()
                        While item IsNot Nothing
                            compObjects.Add(item)
                            Dim proper = item.GetType().InvokeMember("PropertyAccessor", BindingFlags.GetProperty, Nothing, item, Nothing)
                            compObjects.Add(proper)
                            item = items.GetNext()
                        End While
                    Next
                Catch ex As Exception
                End Try
                ReleaseComObjects(compObjects)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Plain holder whose field names match the Outlook contact properties copied one to one in
        ''' both directions.
        ''' </summary>
        Friend Class Contact
            Public CompanyName As String
            Public FullName As String
            Public BusinessAddress As String
            Public BusinessAddressPostalCode As String
            Public BusinessAddressCity As String
            Public BusinessTelephoneNumber As String
            Public MobileTelephoneNumber As String
            Public Email1Address As String
            Public BusinessFaxNumber As String
            Public BusinessHomePage As String
        End Class
    End Class
    ''' <summary>
    ''' Appointment data handed to Outlook. Duration holds the end time as a Date; PlanifierInternal
    ''' turns it back into minutes.
    ''' </summary>
    Friend Class RendezVous
        Public StartTime As Date
        Public EndTime As Date
        Public Duration As Date
        Public Subject As String
        Public Body As String
        Public Location As String
        Public Resources As String
        Public Sub New()
        End Sub
        Public Sub Planifier()
            PlanifierInternal()
        End Sub
        Private Sub PlanifierInternal()
            Try
                Dim outlookApp As Object = ClassMsOutlook.CreateOutlookInstance()
                Dim comObjects = New List(Of Object)()
                Try
                    Dim newAppointmentItem As Object = outlookApp.CreateItem(1) 'Outlook.OlItemType.olAppointmentItem
                    comObjects.Add(newAppointmentItem)
                    newAppointmentItem.Subject = Me.Subject
                    newAppointmentItem.Body = Me.Body
                    newAppointmentItem.Start = Me.StartTime
                    newAppointmentItem.End = Me.EndTime
                    ' Minutes between Duration and StartTime: with 09:00 and 10:30 this sets 90,
                    ' matching Start and End.
                    newAppointmentItem.Duration = CInt((Me.Duration - Me.StartTime).TotalMinutes)
                    newAppointmentItem.MeetingResource = Me.Resources
                    newAppointmentItem.Location = Me.Location
                    ' Display(True) opens the item modally, so this call, and the warning form
                    ' around it, wait until the user closes the appointment window.
                    newAppointmentItem.Display(True)
                Catch ex As Exception
                End Try
                ' Reached even when a property assignment fails, so the item created so far is
                ' still released.
                ReleaseComObjects(comObjects)
            Catch ex As Exception
            End Try
        End Sub
    End Class
    ''' <summary>
    ''' The delegate runs synchronously between showing and closing the warning; its exceptions are
    ''' swallowed here, and Finally closes the form in every case.
    ''' </summary>
    Private Shared Sub ShowWarning(func As FuncDelegate)
        _frameWarning = New ClassMsOutlookWarning()
        Try
            If _parentForm IsNot Nothing Then
                ' Invoke runs Show on the parent's UI thread and makes the parent the owner of the
                ' warning.
                _parentForm.Invoke(Sub() _frameWarning.Show(_parentForm))
            Else
                _frameWarning.Show()
            End If
            func()
        Catch ex As Exception
        Finally
            HideWarning()
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once when no form is tracked, so a repeated call does nothing.
    ''' </summary>
    Private Shared Sub HideWarning()
        If _frameWarning Is Nothing Then Return
        Try
            If _parentForm IsNot Nothing Then
                _parentForm.Invoke(Sub() _frameWarning.Close())
            Else
                _frameWarning.Close()
            End If
            ' Cleared only after a successful Close; if Close throws, the fields keep their values
            ' until the next ShowWarning replaces the form.
            _frameWarning = Nothing
            _outlookApp = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sends a mail through Outlook: ClassEmail's Outlook choice comes here (the sending of 003's copy of
    ''' ClassEmail, whose class is built in 010).
    ''' </summary>
    Public Shared Sub EnvoiMail([to] As String, subject As String, body As String, files As List(Of String))
        Dim olFolder As Outlook.MAPIFolder = CreateOutlookInstance().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        ' Only the four Outlook send types listed go on; any other configured value leaves without
        ' creating a mail.
        Select Case Torlavo.Param.Mdl_MyTorlavo_Constantes.C_Constante_Email_Type_Envoi_Mail
            Case Torlavo.Param.Mdl_MyTorlavo_Constantes.Constantes_Email_Type_Envoi_Mail.Outlook_Par_Defaut,
                 Torlavo.Param.Mdl_MyTorlavo_Constantes.Constantes_Email_Type_Envoi_Mail.Outlook_Avec_Display,
                 Torlavo.Param.Mdl_MyTorlavo_Constantes.Constantes_Email_Type_Envoi_Mail.Outlook_Sans_Display,
                 Torlavo.Param.Mdl_MyTorlavo_Constantes.Constantes_Email_Type_Envoi_Mail.Envoi_Mail_Officiel
                Dim Mail As Outlook.MailItem = olFolder.Items.Add
                Mail.To = [to]
                Mail.Subject = subject
                Mail.Body = body
                If files IsNot Nothing Then
                    For Each oFile1 In files
                        ' Each path is attached by value under its bare file name.
                        Mail.Attachments.Add(oFile1, Outlook.OlAttachmentType.olByValue, 1, Torlavo.Fonction_Communes.Mdl_Operations_Fichiers.Selectionner_fichier_nom_avec_extension(oFile1))
                    Next
                End If
                ' Display(False) shows the mail without blocking, and Send follows at once.
                Mail.Display(False)
                Mail.Send()
        End Select
    End Sub
    ''' <summary>
    ''' Parameterless callback type for the work ShowWarning runs.
    ''' </summary>
    Private Delegate Sub FuncDelegate()
    Private Shared Sub ShowOutlook(outlookApp As Outlook.Application, Optional what As Outlook.OlDefaultFolders = Outlook.OlDefaultFolders.olFolderInbox)
        Dim [nameSpace] As Outlook.NameSpace = Nothing
        Try
            [nameSpace] = outlookApp.GetNamespace("MAPI")
            Dim basefolder As Outlook.Folder = [nameSpace].GetDefaultFolder(what)
            Dim folder As Outlook.Folder = [nameSpace].PickFolder()
            If folder Is Nothing Then folder = basefolder
            ' Display the Inbox folder to show all any arriving messages.
            folder.Display()
        Finally
            If [nameSpace] IsNot Nothing Then Marshal.ReleaseComObject([nameSpace])
        End Try
    End Sub
    ''' <summary>
    ''' Tries the running Outlook first; if none is found, or reuseExisting is False, a new
    ''' Application is started.
    ''' </summary>
    Private Shared Function CreateOutlookInstance(Optional reuseExisting As Boolean = True) As Outlook.Application
        If reuseExisting Then
            Dim item As Outlook.Application = Nothing
            Try
                ' Throws when no Outlook is running; the exception is ignored and item stays
                ' Nothing.
                item = Marshal.GetActiveObject("Outlook.Application")
            Catch ex As Exception
            End Try
            If item IsNot Nothing Then Return item
        End If
        Return New Outlook.Application()
    End Function
    ''' <summary>
    ''' Releases each tracked object until its count reaches zero; a failure on one object is
    ''' ignored so the rest are still released, and the list is emptied at the end.
    ''' </summary>
    Private Shared Sub ReleaseComObjects(objList As List(Of Object))
        For Each obj In objList
            Dim level As Integer = 0
            Try
                Do
                    ' ReleaseComObject returns the remaining count; looping down to zero drops
                    ' every runtime reference this process holds on the object.
                    level = Marshal.ReleaseComObject(obj)
                Loop While level > 0 AndAlso obj IsNot Nothing
            Catch ex As Exception
            End Try
        Next
        objList.Clear()
    End Sub
    ''' <summary>
    ''' Because these fields are Shared, creating any instance resets the warning state for every
    ''' user of the class.
    ''' </summary>
    Public Sub New()
        _outlookApp = Nothing
        _frameWarning = Nothing
    End Sub
End Class
End Namespace
