' Works on existing PDF files through iTextSharp: one routine encrypts a file in place with
' passwords and permissions, and another fills its AcroForm fields from a list of
' C_FillAcroForm_Fields entries into a new file. Both open a PdfReader on the source and wrap an
' output FileStream in a PdfStamper. They close the stamper, then the stream, then the reader, so
' the stamper writes its output before its stream shuts. The members marked obsolete only throw
' NotSupportedException, and the private constructor leaves the class as a holder of shared
' members.
Imports System.Data
Imports System.Data.OleDb
Imports iTextSharp.text.pdf
Imports System.IO
Imports Torlavo.Fonction_Communes


Public Class Pdf_Manipulation

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The True argument makes any direct call to these members a compile error; only late-bound or
    ''' reflective calls reach the throw.
    ''' </summary>
    <Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", True)>
    Public Shared Sub Open_pdf(ByVal Source_Pdf As String, ByVal password As String, ByVal ClefCryptage As String)
        Throw New NotSupportedException("Pdf_Manipulation.Open_pdf a ete supprimee (LV4-1243). Utiliser Pdf_Traitement.Open_pdf.")
    End Sub

    <Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", True)>
    Public Shared Sub ExtractPdfPages(ByVal sourcePdf As String, ByVal pageNumbersToExtract As List(Of Integer), ByVal outPdf As String)
        Throw New NotSupportedException("Pdf_Manipulation.ExtractPdfPages a ete supprimee (LV4-1243). Contacter l'equipe TORLAVO.")
    End Sub

    <Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", True)>
    Public Shared Function MergePdfFilesWithBookmarks(ByVal sourcePdfs() As String, ByVal outputPdf As String) As Boolean
        Throw New NotSupportedException("Pdf_Manipulation.MergePdfFilesWithBookmarks a ete supprimee (LV4-1243). Utiliser Pdf_Traitement.MergePdfFilesWithBookmarks.")
    End Function


    <Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", True)>
    Public Shared Function MergePdfFiles(ByVal pdfFiles As String(), ByVal outputPath As String, Optional ByVal authorName As String = "", Optional ByVal creatorName As String = "", Optional ByVal subject As String = "", Optional ByVal title As String = "", Optional ByVal keywords As String = "") As Boolean
        Throw New NotSupportedException("Pdf_Manipulation.MergePdfFiles a ete supprimee (LV4-1243). Utiliser Pdf_Traitement.MergePdfFilesWithBookmarks.")
    End Function

    <Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", True)>
    Public Shared Function GetPdfSummary(ByVal sourcePdf As String) As DataTable
        Throw New NotSupportedException("Pdf_Manipulation.GetPdfSummary a ete supprimee (LV4-1243). Contacter l'equipe TORLAVO.")
    End Function

    Public Shared Sub ProtectPDF(ByVal sourcePdf As String, ByVal _password_user As String, ByVal _password_modif As String, ByVal interdire_modif As Boolean, ByVal interdire_impression As Boolean)

On Error GoTo Erreur_Module
        Dim reader As New PdfReader(sourcePdf)
        ' The encrypted copy goes to a sibling path, e.g. "C:\d\a.pdf" gives
        ' "C:\d\a.pdf_secure.pdf", and is moved over the source only after all three handles are
        ' closed.
        Dim outputPdf As String = sourcePdf & "_secure.pdf"
        Dim out As New FileStream(outputPdf, FileMode.Create, FileAccess.Write)

        ' We create a stamper by opening out for writing
        Dim stamper As New PdfStamper(reader, out)

        ' This is the set used when neither flag is set. Traced through the branches: both flags
        ' leave copy only, modification alone keeps this same set, and printing alone drops
        ' printing.
        Dim permissions As Integer = PdfWriter.ALLOW_COPY Or PdfWriter.ALLOW_PRINTING Or PdfWriter.ALLOW_SCREENREADERS

        If interdire_modif = True And interdire_impression = True Then
            permissions = PdfWriter.ALLOW_COPY
        ElseIf interdire_modif = True Then
            permissions = PdfWriter.ALLOW_COPY Or PdfWriter.ALLOW_PRINTING Or PdfWriter.ALLOW_SCREENREADERS
        ElseIf interdire_impression = True Then
            permissions = PdfWriter.ALLOW_COPY Or PdfWriter.ALLOW_SCREENREADERS
        End If

        stamper.SetEncryption(True, _password_user, _password_modif, permissions)

        stamper.Close()
        out.Close()
        reader.Close()

        If stamper IsNot Nothing AndAlso FO_FileExists(sourcePdf & "_secure.pdf") = True Then
            FO_FileMove(sourcePdf & "_secure.pdf", sourcePdf)
        End If

Exit Sub
Erreur_Module:
If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
' Resume Next continues at the line after the one that failed. A failed reader or stamper
' therefore makes the later steps fail in turn, and each failure passes through the handler again.
Resume Next

    End Sub


    Public Shared Sub FillAcroForm(ByVal sourcePdf As String, ByVal fieldData As List(Of C_FillAcroForm_Fields), ByVal outputPdf As String)

On Error GoTo Erreur_Module
        ' Full field names such as "form1[0].nom[0]" are reduced before matching. A trailing "[0]"
        ' is cut, and a name that still contains "[0]." is passed with that separator to
        ' Extraire_parie_2_champ_partant_de_la_fin. The result must equal an entry's field
        ' exactly.
        Dim reader As New PdfReader(sourcePdf)
        Dim out As New FileStream(outputPdf, FileMode.Create, FileAccess.Write)
        Dim stamper As New PdfStamper(reader, out)
        Dim form As AcroFields = stamper.AcroFields

        Dim fields As Hashtable = form.Fields
        Dim tmp_debug As New List(Of String)

        Dim clpBrd = fields.Keys.GetEnumerator()
        Do While clpBrd.MoveNext
            Dim item As String = clpBrd.Current
            Dim item_debug As String = item

            ' In debug mode every unreduced name is collected and copied to the clipboard after
            ' the loop.
            If Mode_Programmation_Debug() Then tmp_debug.Add(item_debug & vbcr_vbnet())

            If substring_right(item, 3) = "[0]" Then
                item = substring_left(item, Len(item) - 3)
                If Verif_si_champ_contient(item, "[0].") Then
                    item = Extraire_parie_2_champ_partant_de_la_fin(item, "[0].")
                End If
            End If
            If item = "type" Then item = "type" '<- pour debug si nécessaire

            ' Only the first entry whose field matches is applied, because of Exit For, so later
            ' duplicates are ignored.
            For j = 0 To fieldData.Count - 1
                If fieldData(j).field = item Then
                    ' A value of "true", in any letter case, selects an appearance state instead
                    ' of writing text. The states are looked up by the full name, while SetField
                    ' receives the entry's own field name.
                    If fieldData(j).value.ToLower = "true" Then
                        If fieldData(j).value_index > 0 Then
                            Dim stateListName As String() = form.GetAppearanceStates(item_debug)
                            Dim tmp_value_index As Integer = fieldData(j).value_index
                            ' An index past the last state is clamped: with three states and
                            ' value_index 5, the state at index 2 is set.
                            If tmp_value_index < stateListName.Length Then ' j <- state de position aprés true
                                form.SetField(fieldData(j).field, stateListName(tmp_value_index))
                            Else
                                form.SetField(fieldData(j).field, stateListName(stateListName.Length - 1))
                            End If
                        Else
                            ' A value_index of zero or below selects the first state.
                            Dim stateListName As String() = form.GetAppearanceStates(item_debug)
                            ' champ ouai non ou bien true simple => état à la premiere position donc 0
                            form.SetField(fieldData(j).field, stateListName(0))
                        End If
                    Else
                        form.SetField(fieldData(j).field, fieldData(j).value)
                    End If
                    Exit For
                End If
            Next

        Loop

        If Mode_Programmation_Debug() Then
            Dim tmp_text = String.Concat(tmp_debug)
            Clipboard_Clear()
            Clipboard_SetText(tmp_text)
        End If

        stamper.Close()
        out.Close()
        reader.Close()

Exit Sub
Erreur_Module:
If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
Resume Next

    End Sub

''' <summary>
''' Holds one value for FillAcroForm. field is compared with the reduced form name, value is written
''' as text unless it reads "true", and in that case value_index picks the appearance state.
''' </summary>
Public Class C_FillAcroForm_Fields

    Public field As String = ""
    Public value As String = ""
    Public value_index As Integer = 0

    Public Sub New(ByVal _field As String, ByVal _value As String, Optional ByVal _value_index As Integer = 0)
        field = _field
        value = _value
        value_index = _value_index
    End Sub

End Class

End Class
