' Keeps the program in the system tray: the window hides itself at a fixed size and reappears from
' the tray icon, its balloon or its menu. Each timer tick starts a background thread that first
' sends back the local copies that changed and then, only if no send failed, fetches and opens the
' files queued from the command line. Two Boolean flags keep a tick, or a check, from overlapping
' the one before it. Quitting stops the timer, closes the window on its own thread through Invoke,
' then starts a separate closing thread. The shared list of watched files is always taken under a
' lock.
Imports Torlavo
Imports Torlavo.Control_Vblend
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_LDiag

Namespace Global.TalleFen
Partial Class Frm_TORLAVO_WebDAV
    ''' <summary>
    ''' Set to True once Load has run Affichage_Systray.
    ''' </summary>
    Public _formLoaded As Boolean

    Dim Cs As C_Sizer
    Public Titre_Fenetre As String
    Private _mode_demarrage_visible As Boolean
    Private Compteur_lancement As Integer

    ''' <summary>
    ''' Held only while the tick launches the check thread, so it does not cover the check itself;
    ''' the flag below does.
    ''' </summary>
    Private Timer_1_seconde_Download_en_cours As Boolean

    ''' <summary>
    ''' Set and cleared by the check thread; a second thread finding it True returns at once.
    ''' </summary>
    Private VerifierMAJFichiersEtEventuellementFermeApp_en_cours As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
        Traduction_Frm_TORLAVO_WebDAV(Me)
        Traduction_Frm_TORLAVO_Synchro(Me)
    End Sub

    Private Sub OnLoadFramePrint(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Call Affichage_Systray()
        _formLoaded = True
    End Sub

    Private Sub FrameME_Resize(ByVal sender As Object, ByVal e As EventArgs)
        Static mPrevSize As Size
        Static lCanResize As Boolean

        'Évite la récursion
        If lCanResize Then Exit Sub
        ' CenterToScreen and the resizing inside Masquer_TORLAVOCloud raise Resize again; this
        ' static flag makes that nested call exit at once.
        lCanResize = True
        If Me.WindowState = FormWindowState.Normal Then
            mPrevSize = Me.Size
            Me.CenterToScreen()
            Call Masquer_TORLAVOCloud()
            _mode_demarrage_visible = 0
        End If
        lCanResize = False
    End Sub

    Private Sub NotifyIcon_TORLAVOCloud_MouseClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon_TORLAVOCloud.MouseClick

    End Sub

    Private Sub NotifyIcon_TORLAVOCloud_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon_TORLAVOCloud.MouseDoubleClick
        Call Afficher_TORLAVOCloud()
    End Sub

    Private Sub NotifyIcon_TORLAVOCloud_BalloonTipClicked(sender As Object, e As EventArgs) Handles NotifyIcon_TORLAVOCloud.BalloonTipClicked
        Call Afficher_TORLAVOCloud()
    End Sub

    Private Sub Masquer_TORLAVOCloud()
        Me.Hide()

        ' Going back to Normal after Hide means the next Show opens a normal window, not a
        ' minimised one.
        Me.WindowState = FormWindowState.Normal
        ' Half the screen width by half the height plus 200; on 1920x1080 that is 960x740, with \
        ' dropping any fraction.
        Me.Size = New Size(Screen.PrimaryScreen.Bounds.Width \ 2, (Screen.PrimaryScreen.Bounds.Height \ 2) + 200)
        Me.CenterToScreen()
    End Sub
    Private Sub Afficher_TORLAVOCloud()
        Me.Size = New Size(Screen.PrimaryScreen.Bounds.Width \ 2, (Screen.PrimaryScreen.Bounds.Height \ 2) + 200)

        Me.WindowState = FormWindowState.Normal
        Me.CenterToScreen()
        Me.Show()

        _mode_demarrage_visible = 0
    End Sub


    Private Sub ContextMenuQuitter_Click(sender As Object, e As EventArgs) Handles ContextMenuQuitter.Click
        ' Quitting runs on a new thread so the click handler returns at once; that thread has to
        ' go through Invoke to close the window.
        Dim t1 = New System.Threading.ThreadStart(AddressOf ContextMenuQuitter_Click_tr)
        Dim T As New System.Threading.Thread(t1)
        T.Start()
    End Sub
    Private Sub ContextMenuQuitter_Click_tr()
        ' Stopped first so that no further check is launched while the program shuts down.
        Timer_1_seconde_Download.Stop()

        ' The window closes on its own thread, before Application.Exit runs on another.
        Me.Invoke(New MethodInvoker(AddressOf Me.Close))

        Dim ThreadFermerApplication As System.Threading.Thread
        ' The closing routine runs on a named thread of its own, after the window has closed.
        ThreadFermerApplication = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf C_Fermer_Application))
        ThreadFermerApplication.Name = "Thread_Cloture_Torlavo_Synchro"
        ThreadFermerApplication.Start()

    End Sub
    Private Sub ContextMenuOuvrir_Click(sender As Object, e As EventArgs) Handles ContextMenuOuvrir.Click
        Call Afficher_TORLAVOCloud()
    End Sub
    Private Sub Frm_TORLAVO_Synchro_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The tray icon leaves with the window.
        NotifyIcon_TORLAVOCloud.Visible = False
    End Sub
    Public Sub Affichage_Systray()
        ' The status text is reset from the label's Tag.
        ToolStripStatusLabelSynchronisation_En_cours.Text = ToolStripStatusLabelSynchronisation_En_cours.Tag

        ' Built only once; in VB a Nothing string also equals "", so an unset title is filled too.
        If Titre_Fenetre = "" Then
            Titre_Fenetre = Ref_Variables_programme.Application_Titre_logiciel & " " & C_Version_En_cours.Verion_numero
        End If

        Me.Text = Titre_Fenetre

        ContextMenuOuvrir.Text = Langue_Item_tr(Me, ContextMenuOuvrir)
        ContextMenuQuitter.Text = Langue_Item_tr(Me, ContextMenuQuitter)

        'trame systray
        NotifyIcon_TORLAVOCloud.Text = Ref_Variables_programme.Application_Titre_logiciel & " " & ToolStripStatusLabelSynchronisation_En_cours.Text

        ' The balloon is shown only while the icon is visible, and any error is swallowed so that
        ' loading carries on.
        Try
            If NotifyIcon_TORLAVOCloud.Visible Then
                NotifyIcon_TORLAVOCloud.ShowBalloonTip(30000000)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer_1_seconde_Download_en_cours_Tick(sender As Object, e As EventArgs) Handles Timer_1_seconde_Download.Tick

        If Timer_1_seconde_Download_en_cours Then
            Exit Sub
        End If
        Timer_1_seconde_Download_en_cours = True

        Call VerifierAjoutMAJFichiersEtEventuellementFermeApp()

        Timer_1_seconde_Download_en_cours = False
    End Sub


    Friend Sub VerifierAjoutMAJFichiersEtEventuellementFermeApp()

        ' Each check gets a new thread so the tick returns at once.
        Dim t1 = New System.Threading.ThreadStart(AddressOf VerifierAjoutMAJFichiersEtEventuellementFermeApp_tr)
        Dim T As New System.Threading.Thread(t1)
        T.Start()
    End Sub
    Friend Sub VerifierAjoutMAJFichiersEtEventuellementFermeApp_tr()
        If VerifierMAJFichiersEtEventuellementFermeApp_en_cours = True Then Exit Sub
        VerifierMAJFichiersEtEventuellementFermeApp_en_cours = True

        ' Queued command-line files are fetched only when no send failed; otherwise they stay
        ' queued for a later tick.
        If VerifierMAJFichiers() Then

            If VerifierNouveauFichiers() Then
                VerifierMAJFichiersEtEventuellementFermeApp_en_cours = False
                Exit Sub
            End If

        End If


        VerifierMAJFichiersEtEventuellementFermeApp_en_cours = False
    End Sub

    ''' <summary>
    ''' Only the list and the grid are emptied; the local copies stay on disk.
    ''' </summary>
    Private Sub Btn_Terminer_edition_tous_fichiers_Click(sender As Object, e As EventArgs) Handles Btn_Terminer_edition_tous_fichiers.Click
        ' The edition of every file ends: they are no longer watched nor sent back.
        SyncLock _liste_fichier_Fichier_WebDav
            _liste_fichier_Fichier_WebDav.Clear()
        End SyncLock
        Me.DTGV_Dossiers.Rows.Clear()
    End Sub
End Class
End Namespace
