' Edits a PDF in place: Open_pdf reads the source and routes a PdfStamper into a timestamped temp
' file beside it, the overlay methods draw text or an image on every page through that stamper,
' and Fin_Edition closes everything and puts the temp file at the destination, encrypting it when
' a password is given. Open_pdf must run before the overlay methods and Fin_Edition, which share
' the reader, stamper, stream, cached page count and page-1 size held in the fields.
' Nb_Pages_dans_PDF, MergePdfFilesWithBookmarks and ConvertImageToPDF work on their own files and
' leave those fields alone. Every public method does nothing unless
' C__Run_Clef_TORLAVO_fonctions_test returns True. Every method sends a runtime error to
' Message_erreur and then resumes at the statement after the failing one.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Torlavo.Fonction_Communes
Public Class Pdf_Traitement

    ''' <summary>
    ''' Set to the error text by Open_pdf when opening fails and cleared to "" once a reader exists;
    ''' Nb_Pages_dans_PDF can also write it.
    ''' </summary>
    Public Verifier_PDF_Editable_erreur As String = ""
    ''' <summary>
    ''' Reader of the document being edited; the stamper reads from it, so Fin_Edition closes it
    ''' only after the stamper.
    ''' </summary>
    Dim Fichier_original As PdfReader = Nothing
    Dim Fichier_traite As PdfStamper = Nothing
    ''' <summary>
    ''' Path of the stamper's output: the source path, then "_temp_", a 14-digit timestamp and
    ''' ".pdf", so the temp file sits in the source's folder.
    ''' </summary>
    Dim Fichier_traite_nam_temp As String = Nothing
    ' The stamper's file: the served iTextSharp port leaves it open on Close, so Fin_Edition closes it.
    Dim Fichier_traite_flux As FileStream = Nothing
    ''' <summary>
    ''' Page count cache; 0 means not read yet, and the overlay methods fill it from the reader on
    ''' first use and reuse it after.
    ''' </summary>
    Dim Fichier_traite_Nb_pages As Integer
    ''' <summary>
    ''' Size of page 1 with its rotation applied, read once by the first overlay call and used to
    ''' place overlays on every page.
    ''' </summary>
    Dim Fichier_traite_Rectagle_Taille_page As Rectangle = Nothing


    Public Sub Open_pdf(Source_Pdf As String, password As String, ClefCryptage As String)
        On Error GoTo L0
        ' Returns early, with no reader or stamper built, when the check fails.
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Sub : End If
        ' The call is refused unless ClefCryptage equals this fixed string.
        If ClefCryptage <> "sdfs654fze541z635ef46z5f13sd2fd" Then : Exit Sub : End If

        ' Dropping both references makes the two construction blocks below run on every call, so
        ' each call builds a fresh reader and stamper.
        Fichier_traite = Nothing : Fichier_original = Nothing

        If Fichier_original Is Nothing Then
            Dim Nrf As PdfReader = Nothing
            If String.IsNullOrEmpty(password) Then
                Nrf = New PdfReader(Source_Pdf)
            Else
                ' A password is passed as ISO bytes, letting the reader open an encrypted source.
                Nrf = New PdfReader(Source_Pdf, DocWriter.GetISOBytes(password))
            End If
            Fichier_original = Nrf
        End If
        ' If the reader constructor throws, the handler records the error and execution resumes
        ' here with the field still Nothing.
        If Fichier_original Is Nothing Then
            Verifier_PDF_Editable_erreur = Traduction_Fichier_pas_au_format_PDF()
            Exit Sub
        End If

        Verifier_PDF_Editable_erreur = ""
        If Fichier_traite Is Nothing Then
            Dim Np As PdfStamper = Nothing
            ' The temp name depends on the second of the call, so two editions of one source
            ' within the same second share the same temp path.
            Fichier_traite_nam_temp = Source_Pdf & "_temp_" & Date.Now.ToString("yyyyMMddHHmmss") & ".pdf"
            ' FileMode.Create truncates any existing file of that name.
            Fichier_traite_flux = New FileStream(Fichier_traite_nam_temp, FileMode.Create, FileAccess.Write)
            Np = New PdfStamper(Fichier_original, Fichier_traite_flux)
            Fichier_traite = Np
        End If

        Exit Sub
L0:
        ' Records Err.Description in the error field and resumes, so later statements can run with
        ' fields left Nothing.
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Verifier_PDF_Editable_erreur = Err.Description
        Resume Next
    End Sub


    Public Function Nb_Pages_dans_PDF(Source_Pdf As String, password As String, ClefCryptage As String) As Integer
        On Error GoTo L0
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Function : End If
        ' Returns 0 instead of a count when the string does not match.
        If ClefCryptage <> "sdfs654fze541z635ef46z5f13sd2fd" Then : Return 0 : End If

        ' A reader of its own: the one of an open edition stays with its stamper.
        Dim Fichier_original As PdfReader = Nothing

        Dim NbPage As Integer
        If Fichier_original Is Nothing Then
            Dim Nrf As PdfReader = Nothing
            If String.IsNullOrEmpty(password) Then
                Nrf = New PdfReader(Source_Pdf)
            Else
                Nrf = New PdfReader(Source_Pdf, DocWriter.GetISOBytes(password))
            End If
            Fichier_original = Nrf
        End If
        If Fichier_original Is Nothing Then
            Verifier_PDF_Editable_erreur = Traduction_Fichier_pas_au_format_PDF()
            Return 0
        End If
        ' The count is read before Close, since it comes from the open reader.
        NbPage = Fichier_original.NumberOfPages
        Fichier_original.Close()
        Return NbPage
L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Function


    Public Sub Fin_Edition(PDF_Destination As String, Optional ByVal userPassword As String = "", Optional ByVal ownerPassword As String = "", Optional ByVal ALLOW_PRINTING As Boolean = True)
        On Error GoTo L0
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Sub : End If
        ' Open_pdf failed or stopped early: no temp file replaces the destination.
        If Fichier_traite Is Nothing Then : Exit Sub : End If

        ' Closing the stamper writes the edited PDF into the stream; the stream and then the
        ' reader are closed after it so the temp file is complete and unlocked before it is read
        ' or moved.
        Fichier_traite.Close()
        Fichier_traite_flux.Close()
        Fichier_original.Close()
        ' Either password alone is enough to take the encrypting branch.
        If userPassword <> "" Or ownerPassword <> "" Then

            ' The destination is removed first; File.Delete does not fail when the file is
            ' missing.
            File.Delete(PDF_Destination)
            ' The finished temp file is read back as the input to encryption.
            Dim stamp As PdfReader = New PdfReader(Fichier_traite_nam_temp)
            Dim foutput = New FileStream(PDF_Destination, FileMode.Create)
            ' Encoding.ASCII turns each non-ASCII character of a password into "?".
            Dim binaryUserPassword As Byte() = System.Text.Encoding.ASCII.GetBytes(userPassword)
            Dim binaryOwnerPassword As Byte() = System.Text.Encoding.ASCII.GetBytes(ownerPassword)
            Dim pdfPermissions As Integer
            If userPassword <> "" Then

                If ALLOW_PRINTING = False Then
                    ' 0 grants no permission flags; PdfWriter.ALLOW_PRINTING below grants printing
                    ' only.
                    pdfPermissions = 0
                Else
                    pdfPermissions = PdfWriter.ALLOW_PRINTING
                End If
                ' True asks PdfEncryptor for 128-bit encryption.
                PdfEncryptor.Encrypt(stamp, foutput, binaryUserPassword, binaryOwnerPassword, pdfPermissions, True)
            Else
                ' Only an owner password was given, so the user password bytes are empty and the
                ' file opens without a prompt while the permissions still apply.
                If ALLOW_PRINTING = False Then
                    pdfPermissions = 0
                Else
                    pdfPermissions = PdfWriter.ALLOW_PRINTING
                End If
                PdfEncryptor.Encrypt(stamp, foutput, binaryUserPassword, binaryOwnerPassword, pdfPermissions, True)

            End If
            stamp.Close()

            ' The temp file is deleted only after the encrypted copy has been written from it.
            File.Delete(Fichier_traite_nam_temp)
        Else

            File.Delete(PDF_Destination)
            ' Without passwords the temp file itself becomes the destination.
            File.Move(Fichier_traite_nam_temp, PDF_Destination)
        End If
        Exit Sub
L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Sub

    Public Sub AddWatermarkText(watermarkText As String(),
                                Optional ByVal watermarkFont As Object = Nothing,
                                Optional ByVal watermarkFontSize As Single = 48,
                                Optional ByVal watermarkFontColor As Object = Nothing,
                                Optional ByVal watermarkFontOpacity As Single = 0.3,
                                Optional ByVal watermarkRotation As Single = 56)
        On Error GoTo L0
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Sub : End If


        ' A font or colour left as Nothing reaches AddText_tr as Nothing, where Helvetica and blue
        ' are chosen.
        AddText_tr(watermarkText, watermarkFont, watermarkFontSize, watermarkFontColor, watermarkFontOpacity, watermarkRotation)
        Exit Sub
L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Sub

    ''' <summary>
    ''' Meant for page numbering: small, opaque, unrotated text whose "li_num_page" and "li_nb_page"
    ''' markers AddText_tr replaces per page.
    ''' </summary>
    Public Sub Add_Text_pour_pagination(watermarkText As String(),
                               Optional ByVal watermarkFont As Object = Nothing,
                               Optional ByVal watermarkFontSize As Single = 10,
                               Optional ByVal watermarkFontColor As Object = Nothing,
                               Optional ByVal watermarkFontOpacity As Single = 1,
                               Optional ByVal watermarkRotation As Single = 0, Optional ByVal watermarkposition_string As String = "", Optional ByVal watermarkposition_x As Single = 0, Optional ByVal watermarkposition_y As Single = 0)
        On Error GoTo L0
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Sub : End If
        ' Black is chosen here; otherwise AddText_tr would fall back to blue.
        If watermarkFontColor Is Nothing Then
            watermarkFontColor = Color.BLACK
        End If
        AddText_tr(watermarkText, watermarkFont, watermarkFontSize, watermarkFontColor, watermarkFontOpacity, watermarkRotation, watermarkposition_string, watermarkposition_x, watermarkposition_y)

        Exit Sub
L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Sub

    ''' <summary>
    ''' Draws every string of watermarkText on every page of the stamper's over content, one line
    ''' per string, placed by a position keyword, explicit coordinates or the page centre.
    ''' </summary>
    Private Sub AddText_tr(watermarkText As String(),
                               Optional ByVal watermarkFont As BaseFont = Nothing,
                               Optional ByVal watermarkFontSize As Single = 48,
                               Optional ByVal watermarkFontColor As Color = Nothing,
                               Optional ByVal watermarkFontOpacity As Single = 0.3,
                               Optional ByVal watermarkRotation As Single = 56, Optional ByVal watermarkposition_string As String = "", Optional ByVal watermarkposition_x As Single = 0, Optional ByVal watermarkposition_y As Single = 0)
        On Error GoTo L0
        Dim w_g_state As PdfGState = Nothing
        Dim w_directContent As PdfContentByte = Nothing
        Dim MHcorrection As Single = 0
        Dim MVcorrection As Single = 0


        ' Page 1 size stands for every page, so documents with mixed page sizes get positions
        ' computed from page 1.
        If Fichier_traite_Rectagle_Taille_page Is Nothing Then
            Fichier_traite_Rectagle_Taille_page = Fichier_original.GetPageSizeWithRotation(1)
        End If
        If watermarkFont Is Nothing Then
            ' Helvetica in CP1252, not embedded, is the font used when none is given.
            watermarkFont = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        End If

        If watermarkFontColor Is Nothing Then
            watermarkFontColor = Color.BLUE
        End If
        ' One graphics state carries the opacity for both text fill and stroke and is reused on
        ' each page.
        w_g_state = New PdfGState()
        w_g_state.FillOpacity = watermarkFontOpacity
        w_g_state.StrokeOpacity = watermarkFontOpacity
        If Fichier_traite_Nb_pages = 0 Then
            Fichier_traite_Nb_pages = Fichier_original.NumberOfPages
        End If

        ' Without a stamper, because Open_pdf was not run or failed, nothing is drawn.
        If Not Fichier_traite Is Nothing Then


            For i As Integer = 1 To Fichier_traite_Nb_pages
                w_directContent = Fichier_traite.GetOverContent(i)
                ' A page whose over content cannot be had is skipped.
                If w_directContent Is Nothing Then : Continue For : End If
                With w_directContent
                    ' SaveState and RestoreState keep the opacity and colour from leaking into
                    ' content added later on the page.
                    .SaveState()
                    .SetGState(w_g_state)


                    .SetColorFill(watermarkFontColor)
                    .BeginText()
                    .SetFontAndSize(watermarkFont, watermarkFontSize)

                    ' ShowTextAligned below positions each line itself.
                    .SetTextMatrix(30, 30)
                    If watermarkText.Length > 1 Then
                        ' Vertical anchor of the first line so the block is centred: page height
                        ' 842, size 48, three lines gives 421 + 72 = 493.
                        MVcorrection = (Fichier_traite_Rectagle_Taille_page.Height / 2) + ((watermarkFontSize * watermarkText.Length) / 2)
                    Else
                        MVcorrection = (Fichier_traite_Rectagle_Taille_page.Height / 2)
                    End If
                    For j As Integer = 0 To watermarkText.Length - 1
                        If j > 0 Then
                            ' Each following line drops by 1.25 times the font size: with size 48,
                            ' lines sit at 493, 433 and 373.
                            MHcorrection = (((j * watermarkFontSize) + ((watermarkFontSize / 4) * j)))
                        Else
                            MHcorrection = 0
                        End If

                        Dim Texte As String
                        Texte = watermarkText(j)

                        ' Page markers become the page number and the total, e.g.
                        ' "li_num_page/li_nb_page" reads "3/10" on page 3 of 10.
                        Texte = Texte.Replace("li_num_page", i.ToString)
                        Texte = Texte.Replace("li_nb_page", Fichier_traite_Nb_pages.ToString)
                        ' Keywords are matched as lowercase substrings and "haut" is tested before
                        ' "bas", so a string holding both goes to the top.
                        If watermarkposition_string.ToLower.Contains("haut") Then
                            ' Top placement puts the baseline 22 points under the page's top edge.
                            watermarkposition_y = Fichier_traite_Rectagle_Taille_page.Height - 22
                            If watermarkposition_string.ToLower.Contains("droit") Then
                                watermarkposition_x = Fichier_traite_Rectagle_Taille_page.Width

                                ' The centre is pulled left by an estimated text width plus 40:
                                ' width 595, "Page 3/10" (9 chars) at size 10 gives 595 - 19.8 -
                                ' 40 = 535.2.
                                .ShowTextAligned(PdfContentByte.ALIGN_CENTER, Texte, watermarkposition_x - (Texte.Length * watermarkFontSize * 22 / 100) - 40, watermarkposition_y, watermarkRotation)
                            Else
                                ' Without "droit" the text is centred on the given x, which
                                ' defaults to 0, the left edge.
                                .ShowTextAligned(PdfContentByte.ALIGN_CENTER, Texte, watermarkposition_x, watermarkposition_y, watermarkRotation)
                            End If
                        ElseIf watermarkposition_string.ToLower.Contains("bas") Then

                            ' Bottom placement puts the baseline 10 points above the bottom edge.
                            watermarkposition_y = 10
                            If watermarkposition_string.ToLower.Contains("droit") Then
                                watermarkposition_x = Fichier_traite_Rectagle_Taille_page.Width

                                .ShowTextAligned(PdfContentByte.ALIGN_CENTER, Texte, watermarkposition_x - (Texte.Length * watermarkFontSize * 22 / 100) - 40, watermarkposition_y, watermarkRotation)
                            Else
                                .ShowTextAligned(PdfContentByte.ALIGN_CENTER, Texte, watermarkposition_x, watermarkposition_y, watermarkRotation)
                            End If
                        ElseIf watermarkposition_x > 0 And watermarkposition_y > 0 Then
                            .ShowTextAligned(PdfContentByte.ALIGN_CENTER, Texte, watermarkposition_x, watermarkposition_y, watermarkRotation)
                        Else
                            ' Default placement: horizontally centred, lines stacked around
                            ' mid-height as computed above.
                            .ShowTextAligned(PdfContentByte.ALIGN_CENTER, Texte, Fichier_traite_Rectagle_Taille_page.Width / 2, MVcorrection - MHcorrection, watermarkRotation)
                        End If
                    Next
                    ' EndText must close the text block before the saved state is restored.
                    .EndText()
                    .RestoreState()

                End With
            Next


        End If

        Exit Sub
L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Sub


    ''' <summary>
    ''' Joins the sources in order into outputPdf with their outlines kept; a single source is
    ''' copied instead.
    ''' </summary>
    Public Function MergePdfFilesWithBookmarks(sourcePdfs As String(), outputPdf As String) As Boolean
        On Error GoTo L0
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Function : End If


        Dim bRes As Boolean = False
        Dim pdfNewDoc As Document = Nothing
        Dim writer As PdfCopy = Nothing
        Dim pdfPageNumber As Integer = 0
        Dim bm As New List(Of System.util.INullValueDictionary(Of String, Object))()
        'Si plusieur PDF à fusionner
        If sourcePdfs.Length > 1 Then
            For i As Integer = 0 To sourcePdfs.GetUpperBound(0)

                Dim pdfReader As PdfReader = Nothing
                'Lecture du fichier à fusionner
                pdfReader = New PdfReader(sourcePdfs(i))
                ' Named destinations are turned into explicit ones so links still resolve after
                ' pages are copied.
                pdfReader.ConsolidateNamedDestinations()
                Dim pdfCurrentNumberOfPages As Integer = 0
                pdfCurrentNumberOfPages = pdfReader.NumberOfPages

                Dim pdfBookmarks As IList(Of System.util.INullValueDictionary(Of String, Object)) = Nothing
                ' GetBookmark gives Nothing for a file without outlines, hence the checks below.
                pdfBookmarks = SimpleBookmark.GetBookmark(pdfReader)
                'Création élèments pour la fusion 
                If i = 0 Then
                    ' The output document takes page 1 of the first source as its initial page
                    ' size and is created at that point.
                    pdfNewDoc = New Document(pdfReader.GetPageSizeWithRotation(1))
                    writer = New PdfCopy(pdfNewDoc, New FileStream(outputPdf, FileMode.Create))
                    pdfNewDoc.Open()
                    ' pdfPageNumber holds the pages copied so far and becomes the offset for the
                    ' next file's bookmarks.
                    pdfPageNumber = pdfCurrentNumberOfPages
                Else
                    If Not pdfBookmarks Is Nothing Then
                        ' Bookmarks are moved past the pages already copied: after a 5-page first
                        ' file, a bookmark to page 2 of the second file points to page 7.
                        SimpleBookmark.ShiftPageNumbers(pdfBookmarks, pdfPageNumber, Nothing)
                    End If
                    pdfPageNumber += pdfCurrentNumberOfPages
                End If
                If Not pdfBookmarks Is Nothing Then
                    bm.AddRange(pdfBookmarks)
                End If
                For j As Integer = 1 To pdfCurrentNumberOfPages
                    Dim page As PdfImportedPage = Nothing
                    page = writer.GetImportedPage(pdfReader, j)
                    ' When a page cannot be imported, page 1 of the PDF_Erreur resource is added
                    ' in its place and the rest of that source is skipped.
                    If page Is Nothing Then
                        Dim RR As PdfReader = Nothing
                        RR = New PdfReader(My.Resources.PDF_Erreur)
                        RR.ConsolidateNamedDestinations()
                        page = writer.GetImportedPage(RR, 1)
                        writer.AddPage(page)
                        Exit For
                    Else
                        Dim size As New Rectangle(page.Width, page.Height)
                        writer.AddPage(page)
                    End If
                Next
                pdfReader.Close()
            Next
            ' Outlines are set before Close, since the document is written out when it closes.
            writer.Outlines = bm
            pdfNewDoc.Close()
            bRes = True
        Else
            'Si un seul PDF a fusionner alors on le copie
            If sourcePdfs(0) <> outputPdf Then
                ' Same input and output paths leave the file untouched.
                File.Copy(sourcePdfs(0), outputPdf)
            End If
            bRes = True
        End If

        Return bRes

L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Function

    Public Sub AddWatermarkImage_pour_pagination(watermarkImage As String)
        On Error GoTo L0
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Sub : End If


        ' Rotation 0 makes AddWatermarkImage put the image under the page content.
        AddWatermarkImage(watermarkImage, 0)
        Exit Sub
L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Sub


    Public Sub AddWatermarkImage(watermarkImage As String, Optional ByVal watermarkRotation As Single = 56)
        On Error GoTo L0
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Sub : End If


        Dim img As Image = Nothing
        Dim w_directContent As PdfContentByte = Nothing
        Dim Marg_gauche As Single
        Dim marg_haut As Single

        If Fichier_traite_Rectagle_Taille_page Is Nothing Then
            Fichier_traite_Rectagle_Taille_page = Fichier_original.GetPageSizeWithRotation(1)
        End If
        img = Image.GetInstance(watermarkImage)
        ' The image is scaled down, aspect kept, only when it is larger than page 1; smaller
        ' images keep their size.
        If img.Width > Fichier_traite_Rectagle_Taille_page.Width OrElse img.Height > Fichier_traite_Rectagle_Taille_page.Height Then
            img.ScaleToFit(Fichier_traite_Rectagle_Taille_page.Width, Fichier_traite_Rectagle_Taille_page.Height)
            ' Degrees to radians with pi taken as 3.1416.
            Dim rads = watermarkRotation / 360 * 2 * 3.1416
            ' Margins centre the rotated image's extent: page 595x842, image 200x100 at 0 degrees
            ' gives 197.5 and 371.
            Marg_gauche = (Fichier_traite_Rectagle_Taille_page.Width - (Math.Cos(rads) * img.ScaledWidth + Math.Sin(rads) * img.ScaledHeight)) / 2
            marg_haut = (Fichier_traite_Rectagle_Taille_page.Height - (Math.Cos(rads) * img.ScaledHeight + Math.Sin(rads) * img.ScaledWidth)) / 2
        Else
            Dim rads = watermarkRotation / 360 * 2 * 3.1416
            Marg_gauche = (Fichier_traite_Rectagle_Taille_page.Width - (Math.Cos(rads) * img.Width + Math.Sin(rads) * img.Height)) / 2
            marg_haut = (Fichier_traite_Rectagle_Taille_page.Height - (Math.Cos(rads) * img.Height + Math.Sin(rads) * img.Width)) / 2
        End If
        ' The absolute position is the image's lower-left corner, in points from the page's
        ' lower-left.
        img.SetAbsolutePosition(Marg_gauche, marg_haut)
        img.RotationDegrees = watermarkRotation

        If Fichier_traite_Nb_pages = 0 Then
            Fichier_traite_Nb_pages = Fichier_original.NumberOfPages
        End If

        For i As Integer = 1 To Fichier_traite_Nb_pages
            ' An unrotated image goes under the page content, a rotated one over it.
            If watermarkRotation = 0 Then
                w_directContent = Fichier_traite.GetUnderContent(i)
            Else
                w_directContent = Fichier_traite.GetOverContent(i)
            End If

            ' The same image instance is added to every page.
            w_directContent.AddImage(img)
        Next

        Exit Sub
L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Sub


    Public Sub ConvertImageToPDF(imgPath As String, dstFilename As String)
        On Error GoTo L0
        If Not C__Run_Clef_TORLAVO_fonctions_test() Then : Exit Sub : End If

        ' The bitmap is loaded only for its pixel size, which becomes the page size in points with
        ' no margins.
        Dim bitmap As System.Drawing.Bitmap = New System.Drawing.Bitmap(imgPath)
        Dim rect As iTextSharp.text.Rectangle = New iTextSharp.text.Rectangle(0.0F, 0.0F, bitmap.Width, bitmap.Height)
        Dim stream As MemoryStream = New MemoryStream()
        Dim doc As Document = New Document(rect, 0, 0, 0, 0)
        Dim writer As PdfWriter = PdfWriter.GetInstance(doc, stream)
        ' Full compression makes the writer store objects in compressed streams.
        writer.SetFullCompression()
        doc.Open()
        Dim img As Image = Image.GetInstance(imgPath)
        doc.Add(img)
        doc.Close()
        ' The bytes are taken after doc.Close, which finishes writing the PDF into the memory
        ' stream.
        File.WriteAllBytes(dstFilename, stream.ToArray())
        Exit Sub
L0:
        If Message_erreur(" -> Erreur: " & Err.Description, Nothing, 1, False, "", False, False, False, Mdl_Debug.TypeErreur.NErreurs) Then realiser_un_resume_next()
        Resume Next
    End Sub

End Class
