Imports VIBlend.WinForms.Controls
Imports Torlavo.Fonction_Communes

Namespace Torlavo.Mise_a_jour
''' <summary>
''' This declaration and the Partial Class in the Designer file form one class, where the controls
''' are declared.
''' </summary>
Friend Class Frm_MAJ_Fichiers_Manquants
#Region "MISE_A_JOUR"
    Private historiqueVisible As Boolean
    Private _firstLoad As Boolean

#Region "Variables Globales"
    ''' <summary>
    ''' These are Long rather than Integer so totals above 2,147,483,647 cannot overflow.
    ''' </summary>
    Public _dlGlobalSize As Long
    Public _dlGlobalWrite As Long
    Private _dlFileWrite As Long
    Private _dlAbort As Boolean
    Private _fichier_en_cours As String
    Private _dlEnCours As String
    Public _nProgRestant As Integer
#End Region
    

   
    Public Sub Traduction(ByVal _Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub

    Private Sub FrameMainLoad(sender As Object, e As EventArgs)
    End Sub

    Public Sub InvokeChangeControl_AjoutDTGV_UPL(_fichier As Fonction_Communes.C_Fichier_to_download, _ImageKey As String)
        ' Each InvokeChangeControl method is called from a non-UI thread, re-runs itself on the UI
        ' thread through Invoke, which waits for that call to finish, then exits so the body below
        ' runs only on the UI thread.
        If InvokeRequired Then
            Invoke(Sub() InvokeChangeControl_AjoutDTGV_UPL(_fichier, _ImageKey))
            Exit Sub
        End If
        _fichier_en_cours = _fichier.nom_fichier
        ' Adds one grid row per file: status image, title, file name, web path and expected size;
        ' _fichier_en_cours keeps the file name of the latest added row.
        DTGV_UPL.Rows.Add(ImageList.Images(_ImageKey), _fichier.titre, _fichier.nom_fichier, _fichier.chemin_web_fichier, _fichier.poids_suppose)
    End Sub


    Public Sub InvokeChangeControl_ChangeImage(_ImageKey As String)
        If InvokeRequired Then
            Invoke(Sub() InvokeChangeControl_ChangeImage(_ImageKey))
            Exit Sub
        End If
        ' The row of the file in progress is the last one added.
        DTGV_UPL.Rows(DTGV_UPL.Rows.Count - 1).Cells(0).Value = ImageList.Images(_ImageKey)
    End Sub

    ''' <summary>
    ''' downladFileWrite is Long, the same type as _dlFileWrite.
    ''' </summary>
    Public Sub InvokeChangeControl_ProgressBar(percent_global As Integer, percent_file As Integer, speed As Double, downladFileWrite As Long)
        If InvokeRequired Then
            Invoke(Sub() InvokeChangeControl_ProgressBar(percent_global, percent_file, speed, downladFileWrite))
            Exit Sub
        End If
        ' Keeps the byte count from the latest progress report for the current file.
        _dlFileWrite = downladFileWrite
        ' Clamps the percentage to 0..100, so 105 becomes 100 and -3 becomes 0 before reaching the
        ' bar.
        ProgressBar.Value = Math.Min(100, Math.Max(0, percent_global))
        ' The remaining count comes from the public _nProgRestant field, which this method reads
        ' but does not change.
        StatusTextGauche3.Text = _nProgRestant & " " & Traduction_restant()
    End Sub


    Public Sub InvokeChangeControl_ErreurConnexion(LlConnectError_Visible As Boolean, temps_attente_msecondes As Integer)
        If InvokeRequired Then
            Invoke(Sub() InvokeChangeControl_ErreurConnexion(LlConnectError_Visible, temps_attente_msecondes))
            Exit Sub
        End If
        ' The text is reset on every call, and the flag alone decides whether the message is shown
        ' or hidden.
        LlConnectSuccess.Text = Traduction_Erreur_Connexion_pare_feu_ne_bloque_pas()
        LlConnectSuccess.Visible = LlConnectError_Visible
    End Sub

    Public Sub InvokeChangeControl_DownloadEnd()
        If InvokeRequired Then
            Invoke(Sub() InvokeChangeControl_DownloadEnd())
            Exit Sub
        End If
        ProgressBar.Value = 100
        ' Counts every row in the grid and picks the singular text for exactly one row, so 1 gives
        ' the singular text and 3 the plural.
        StatusTextGauche1.Text = DTGV_UPL.Rows.Count & " " & If(DTGV_UPL.Rows.Count = 1, Traduction_Téléchargement_avec_Success(), Traduction_Téléchargements_avec_Success())
    End Sub


    Public Sub InvokeChangeControl_DownloadEndSansDownload()
        If InvokeRequired Then
            Invoke(Sub() InvokeChangeControl_DownloadEndSansDownload())
            Exit Sub
        End If
        ' The bar is forced to 100 here as well, and the status shows that checking ended instead
        ' of a download count.
        ProgressBar.Value = 100
        StatusTextGauche1.Text = Traduction_Vérification_terminé()
    End Sub


    Public Sub InvokeChangeControl_DownloadStart(ByVal _titre As String)
        If InvokeRequired Then
            Invoke(Sub() InvokeChangeControl_DownloadStart(_titre))
            Exit Sub
        End If
        ' Stores the title of the file that is starting and shows it in the second status label.
        _dlEnCours = _titre
        StatusTextGauche2.Text = Traduction_Téléchargement_de() & " " & _titre
    End Sub

#End Region
End Class
End Namespace
