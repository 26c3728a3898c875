Imports System.Data.OleDb
Imports Torlavo.Fonction_Communes


Public Module Mdl_Gestion_PDF

    ''' <summary>
    ''' Returns Nothing if the check fails or an error occurs, "" when no usable file was selected, the single file's
    ''' path when only one is usable, and otherwise the path of the merged PDF.
    ''' </summary>
    Public Function Selectioner_fichier_PDF_image_et_mettre_en_PDF(Repertoire_initial As String, nomFichier As String) As String

On Error GoTo Erreur_Module

        If C__Run_Module_fonction_communes.C__Run_Clef_TORLAVO_fonctions_test() = False Then
            Return Nothing
        End If

        Dim Liste_fichier As List(Of String) = Chargement_Sauvegarde_txt.Selectionner_fichier_pour_charger_multiselection(Repertoire_initial, "*.pdf; *.jpg; *.bmp; *.png")

        Dim Liste_fichier_pret As New List(Of String)
        For i = 0 To Liste_fichier.Count - 1
            If FO_FileExists(Liste_fichier(i)) = True Then
                If Selectionner_fichier_extension(Liste_fichier(i)).ToLower = "pdf" Then
                    Liste_fichier_pret.Add(Liste_fichier(i))
                ElseIf Selectionner_fichier_extension(Liste_fichier(i)).ToLower = "jpg" Or Selectionner_fichier_extension(Liste_fichier(i)).ToLower = "bmp" Or Selectionner_fichier_extension(Liste_fichier(i)).ToLower = "png" Then

                    Dim Pdf_t As New Pdf_Traitement
                    ' Images become temporary PDFs, e.g. "C:\a\scan.png" gives
                    ' "C:\a\scan.png_tmpTORLAVO.pdf". The cleanup after the merge deletes only
                    ' paths containing this suffix, so the selected PDFs are kept.
                    Dim nomFichier_out As String = Liste_fichier(i) & "_tmpTORLAVO.pdf"
                    Pdf_t.ConvertImageToPDF(Liste_fichier(i), nomFichier_out)
                    If FO_FileExists(nomFichier_out) = True Then
                        Liste_fichier_pret.Add(nomFichier_out)
                    End If

                End If
            End If
        Next

        If Liste_fichier_pret.Count = 0 Then
            Return ""
        ElseIf Liste_fichier_pret.Count = 1 Then
            Return Liste_fichier_pret(0)
        End If

        ' Plain concatenation, so Repertoire_initial must end with a path separator.
        Dim nomFichierPDFout As String = Repertoire_initial & nomFichier
        Dim nomFichierPDFtmp As String = nomFichierPDFout & "_tmpTORLAVO.pdf"
        If FO_FileExists(nomFichierPDFtmp) = True Then
            Supprimer_delete_fichier(nomFichierPDFtmp)
        End If

        Dim Pdf_t_out As New Pdf_Traitement
        Pdf_t_out.MergePdfFilesWithBookmarks(Liste_fichier_pret.ToArray, nomFichierPDFtmp)
        If FO_FileExists(nomFichierPDFout) = True Then
            Supprimer_delete_fichier(nomFichierPDFout)
        End If
        System.IO.File.Move(nomFichierPDFtmp, nomFichierPDFout)

        For i = 0 To Liste_fichier_pret.Count - 1
            If Verif_si_champ_contient(Liste_fichier_pret(i), "_tmpTORLAVO.pdf") Then
                Supprimer_delete_fichier(Liste_fichier_pret(i), True)
            End If
        Next

        Return nomFichierPDFout

Exit Function
Erreur_Module:
    ' After the message, the function returns Nothing.
    If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
    Return Nothing
    End Function


End Module
