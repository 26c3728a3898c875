' A tray form that synchronises asbestos laboratory sample results for the current client folder
' and reloads them into the grid `lvGestion`. A one-second timer counts ticks against a threshold
' and, when the threshold is reached, calls `Lancer_Synchronisation_Complete_Tread(False)`; the
' manual menu item makes the same call with True. That path runs `C_prelevement_Labo.Synchroniser`
' on the calling thread, loads the sample list, then starts a worker thread that builds per-sample
' SQL strings and fills the grid. The shared flags are `Pause_compteur`,
' `Synchronisation_Complete_en_cours` and `_ActualizeListView_tr_en_cours`, and the menu bar is
' disabled while the worker runs.
Imports System.Threading
Imports Torlavo.Fonction_Communes

Namespace MelviTec
Partial Friend Class Frm_Amiante_Synchro
    Public _formLoaded As Boolean
    Public Titre_Fenetre As String

    Dim V_Vib_gestino_Co As Torlavo.[lib].gestion_co.C_Lib_gestino_Co
    ''' <summary>
    ''' True from the start of `ActualizeListView_tr` until its data load ends or fails; it is
    ''' written from the worker thread.
    ''' </summary>
    Friend _ActualizeListView_tr_en_cours As Boolean
    Dim _mode_demarrage_visible As Boolean
    Friend CtrlMsg_Wait_frm As Ctrl_Wait_frm
    Dim _affichmsg_Wait_frm As Boolean
    Friend _GENERAL_Largeur_Colonne_Gestion_clients_Gest_Co_Liste_amiante As String
    Private MenuPrive As ContextMenuStrip
    ''' <summary>
    ''' Backing store for `Pause_compteur`; while True, timer ticks lengthen the countdown threshold
    ''' instead of advancing it.
    ''' </summary>
    Private _Pause_compteur As Boolean
    ''' <summary>
    ''' Re-entry guard for the one-second tick, so a tick that arrives while the previous one is
    ''' still inside its handler returns at once.
    ''' </summary>
    Private Timer_1_seconde_en_cours As Boolean

    Private titre_bouton_Btn_Lancer_synchro_dossier As String
    ''' <summary>
    ''' Number of ticks the countdown must reach before an automatic synchronisation; each paused
    ''' tick adds one.
    ''' </summary>
    Private timout_bouton_Btn_Lancer_synchro_dossier_base As Integer
    ''' <summary>
    ''' Ticks counted since the last automatic synchronisation, reset to zero each time one is
    ''' launched.
    ''' </summary>
    Private timout_bouton_Btn_Lancer_synchro_dossier As Integer

    Public Sub New(ByVal arg() As String)
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub NotifyIcon_TORLAVOAmiante_MouseClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon_TORLAVOAmiante.MouseClick
    End Sub
    Private Sub NotifyIcon_TORLAVOAmiante_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon_TORLAVOAmiante.MouseDoubleClick
    End Sub

    Private Sub NotifyIcon_TORLAVOAmiante_BalloonTipClicked(sender As Object, e As EventArgs)
    End Sub

    Private Sub Masquer_TORLAVOAmiante()
    End Sub
    Private Sub Afficher_TORLAVOAmiante()
        ' Restores a minimised or maximised window before activating it, so the form comes back at
        ' its normal size.
        If Not Me.WindowState = FormWindowState.Normal Then Me.WindowState = FormWindowState.Normal
        Activate()
        If Not Me.Visible Then
            Me.Show()
        End If
    End Sub
    Private Sub ContextMenuQuitter_Click(sender As Object, e As EventArgs) Handles ContextMenuQuitter.Click
        Try
            ContextMenuQuitter_Click_tr()
        Catch ex As Exception
            Call Dev_MsgBox_error_structure_Message(ex)
        End Try
        Exit Sub

    End Sub
    ''' <summary>
    ''' Quitting does nothing until the form has loaded and `Form_Load_Started` is True; only then
    ''' is the tray icon disposed and the application closed.
    ''' </summary>
    Private Sub ContextMenuQuitter_Click_tr()
        If Not _formLoaded Then
            Exit Sub
        Else
            Select Case Form_Load_Started
                Case False
                    Exit Sub
                Case True
            End Select
        End If

        ' Disposing the tray icon before `Application.Exit` removes it from the notification area
        ' straight away.
        NotifyIcon_TORLAVOAmiante.Dispose()
        Application.Exit()
    End Sub
    Private Sub ContextMenuOuvrir_Click(sender As Object, e As EventArgs) Handles ContextMenuOuvrir.Click
        Call Afficher_TORLAVOAmiante()
    End Sub

    Private Sub Frm_TORLAVO_Synchro_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is handled by the shared `Application_FormClosing` routine, which is given the
        ' wait control as well.
        Call Application_FormClosing(sender, e, CtrlMsg_Wait_frm)
    End Sub

    Private Sub Timer_NotifyIcon_Tick(sender As Object, e As EventArgs) Handles Timer_NotifyIcon.Tick
    End Sub

    Public Sub NotifyIcon_TORLAVOAmiante_afficher_ResultatAmiante_dispo(ByVal _nb_resultats_dspo As Integer)
    End Sub

    Private Sub OnLoadFramePrint(ByVal sender As Object, ByVal e As EventArgs)
        Call Form_Load_Started

        Dim Formatdate As String
        Select Case Modif_FORMAT_de_date
            Case True
                ' Both branches keep the first 10 characters of the formatted date; only the True
                ' branch also clears `Modif_FORMAT_de_date`.
                Formatdate = Format(Now(), PARA_format_DateTime_amerique) : Formatdate = Formatdate.Substring(0, 10) : Modif_FORMAT_de_date = False
            Case False
                Formatdate = Format(Now(), PARA_format_DateTime_amerique) : Formatdate = Formatdate.Substring(0, 10)
        End Select

        ' The tray tooltip shows today's date in day/month/year order.
        NotifyIcon_TORLAVOAmiante.Text = "Torlavo Synchronisation Résultats Amiante " & Format(Now, "dd/MM/yyyy")
        NotifyIcon_TORLAVOAmiante.Visible = True

    End Sub

    Friend Sub BuildListViewColumns_all()
        Try
            Console.WriteLine("Début de BuildListViewColumns_all")
            Console.WriteLine("Fin de BuildListViewColumns_all")
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Affichage_Systray()
    End Sub
    Public Event Affichage_PnlMsg_Wait_OFF(ByVal sender As Object, ByVal e As EventArgs)

    Public Event Affichage_PnlMsg_Wait(ByVal sender As Object, ByVal e As EventArgs)

    Public Property Affichage_message_Wait As Boolean
        Get
            Return _affichmsg_Wait_frm
        End Get
        Set(value As Boolean)
            _affichmsg_Wait_frm = value
        End Set
    End Property
    Private Sub Affichage_PnlMsg_Wait_tr_handle()
        Affichage_PnlMsg_Wait_tr()

    End Sub
    Private Sub Affichage_PnlMsg_Wait_tr()
        ' Returns early when the wait control is already visible, so repeated requests do not
        ' bring it forward again.
        If CtrlMsg_Wait_frm.Visible Then
            Exit Sub
        End If

        PnlMsg_Wait.Visible = True
        CtrlMsg_Wait_frm.BringToFront()
        CtrlMsg_Wait_frm.Visible = True
    End Sub
    Private Sub Affichage_PnlMsg_Wait_tr_handle_OFF()
        Affichage_PnlMsg_Wait_tr_OFF()

    End Sub
    ''' <summary>
    ''' Hides only the wait control; `PnlMsg_Wait`, shown by the ON routine, is left visible.
    ''' </summary>
    Private Sub Affichage_PnlMsg_Wait_tr_OFF()
        If CtrlMsg_Wait_frm.Visible Then
            CtrlMsg_Wait_frm.Visible = False
        End If
    End Sub


    Private Sub ActualisationManuelleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActualisationManuelleToolStripMenuItem.Click
        Call Lancer_Synchronisation_Complete_Tread(True)
    End Sub

    Private Sub Lancer_Synchronisation_Complete_Tread(ByVal Mode_manuel As Boolean)
        ' Every launch, manual or automatic, sets the pause flag, so from then on timer ticks
        ' raise the threshold rather than count toward it until the flag is toggled back.
        Pause_compteur = True
        Try
            Lancer_Synchronisation_Complete_Tread_tr(Mode_manuel)

        Finally
        End Try

    End Sub
    Private Sub Lancer_Synchronisation_Complete_Tread_tr(ByVal Mode_manuel As Boolean)
        ' The laboratory's answers are kept, then the grid shows the samples again.
        Synchronisation_Complete_en_cours = True
        Try
            ' Runs on the caller's thread; when called from the timer, the tick handler stays busy
            ' until it returns.
            C_prelevement_Labo.Synchroniser(Rep_Client_Courant, Mode_manuel)
            ActualizeListView_tread(Mode_manuel)
        Catch ex As Exception
            Call Dev_MsgBox_error_structure_Message(ex)
        Finally
            Synchronisation_Complete_en_cours = False
        End Try
    End Sub

    Private Sub Actualiser_menu(ByVal _Actif As Boolean)
        ' `ActualizeListView_tr` calls this from a worker thread, so the call is sent back to the
        ' UI thread before the menu bar is touched.
        If InvokeRequired Then
            Invoke(Sub() Actualiser_menu(_Actif))
            Return
        End If
        MenuStrip1.Enabled = _Actif
    End Sub


    Friend Sub ActualizeListView_tread(ByVal Mode_manuel As Boolean)
        Try
            Dim _liste_des_requetes As New List(Of String)
            ' The sample list is loaded on the calling thread before the worker starts; the worker
            ' receives this list and the empty query list through the lambda.
            Dim _liste_prelevement_Lab As List(Of C_prelevement_Labo) = C_prelevement_Labo.Charger_liste(Rep_Client_Courant)

            ' The two branches differ only in the thread name, "Manu" or "Auto", which tells the
            ' two kinds of refresh apart in a debugger.
            Select Case Mode_manuel
                Case True
                    Dim t_Actualize As System.Threading.Thread
                    t_Actualize = New System.Threading.Thread(Sub() ActualizeListView_tr(Rep_Client_Courant, Mode_manuel, _liste_des_requetes, _liste_prelevement_Lab))
                    t_Actualize.Name = "Thread_ActualizeListView_tr_Manu"
                    t_Actualize.Start()

                Case False

                    Dim t_Actualize As System.Threading.Thread
                    t_Actualize = New System.Threading.Thread(Sub() ActualizeListView_tr(Rep_Client_Courant, Mode_manuel, _liste_des_requetes, _liste_prelevement_Lab))
                    t_Actualize.Name = "Thread_ActualizeListView_tr_Auto"
                    t_Actualize.Start()

            End Select

        Catch ex As Exception
            Call Dev_MsgBox_error_structure_Message(ex)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the thread started by `ActualizeListView_tread`. It disables the menu, builds the
    ''' query list, then hands the samples, the grid and the column-width setting to
    ''' `C_Fn_Actualisation_DTGV.Load_data_fonction`. The Finally block re-enables the menu on both
    ''' success and failure, including after the `Exit Sub` in Catch.
    ''' </summary>
    Friend Sub ActualizeListView_tr(ByVal Repertoire_base_Clients_a_utiliser As String, ByVal Mode_manuel As Boolean, ByRef _liste_des_requetes As List(Of String), ByRef _liste_prelevement_Lab As List(Of C_prelevement_Labo))
        Try
            _ActualizeListView_tr_en_cours = True
            Call Actualiser_menu(False)
            Affichage_message_Wait = True
            _liste_des_requetes = Fn_Construction_requete(True, _liste_prelevement_Lab, Mode_manuel)
            ' If `Fn_Construction_requete` returned Nothing, reading `Count` throws, and the Catch
            ' below clears the running flag and shows the error.
            Dim nb_resultat As Integer = _liste_des_requetes.Count

            Dim _Fn_Actualisation_DTGV As New C_Fn_Actualisation_DTGV
            _Fn_Actualisation_DTGV.Load_data_fonction(_liste_prelevement_Lab, lvGestion, _GENERAL_Largeur_Colonne_Gestion_clients_Gest_Co_Liste_amiante, Mode_manuel)
            Call Affichage_Systray()
            _ActualizeListView_tr_en_cours = False

        Catch ex As Exception
            _ActualizeListView_tr_en_cours = False

            Call Dev_MsgBox_error_structure_Message(ex)
            Exit Sub
        Finally

            Call Actualiser_menu(True)

        End Try
    End Sub
    ''' <summary>
    ''' Returns one SELECT string per sample for each ';'-separated field of
    ''' `_PARA_COMMANDE_NUMERO_DE_DOSSIER` whose checked value contains "M" in any case. For
    ''' example, "M1;X2" gives two fields: only "M1" yields queries, one per sample, each ordered by
    ''' `NumCommande` because there are two fields. On an exception the error is shown and Nothing
    ''' is returned.
    ''' </summary>
    Public Function Fn_Construction_requete(ByVal Afficher_messages_erreur As Boolean, ByRef _liste_prelevement_Lab As List(Of C_prelevement_Labo), ByVal Mode_manuel As Boolean) As List(Of String)

        Dim _liste_des_requetes As New List(Of String)

        Try

            Call Changer_Affichage_message_Wait(True)
            Dim chaine As String = _PARA_COMMANDE_NUMERO_DE_DOSSIER
            Dim champs() As String = chaine.Split(";")
            Dim _nb_champ_numero_de_dossier As Integer = champs.Count

            If champs.Count = 0 Then
                Exit Function
            End If
#Disable Warning IDE0059 ' La valeur affectée à _Par_defaut est inutile.
            Dim _Par_defaut As Boolean
#Enable Warning IDE0059 ' La valeur affectée à _Par_defaut est inutile.
            Dim _Array_Like_SQL() As String = Array_SQL_LIKE(_Par_defaut)
            For n_champ As Integer = 0 To champs.Count - 1
                ' Each field goes through `C_Saisie_controlé` with the argument 5 before the "M"
                ' test, so the test applies to the result and not to the raw text.
                Dim Num_requete As String = C_Saisie_controlé(champs(n_champ), 5)

                If Num_requete.ToUpper.Contains("M") Then


                    For n_site As Integer = 0 To _liste_prelevement_Lab.Count - 1

                        Dim Num_comm_site As String = _liste_prelevement_Lab(n_site).Num_comm_site

                        Dim requete_select As String

                        Select Case Mode_manuel
                            Case True
                                ' Manual mode asks for all samples of the order site; automatic
                                ' mode uses the default synchronisation query.
                                requete_select = Torlavo.Fonction_Communes.Requete_select_Synchronisation_Tous_les_échantillons_Mode_manuel_synchro(Num_requete, Num_comm_site)

                            Case False
                                requete_select = Torlavo.Fonction_Communes.Requete_select_Synchronisation_échantillons_mode_défaut_Synchro(Num_requete, Num_comm_site)

                        End Select

                        ' A single field sorts manual results by `NumReference` and automatic
                        ' results by `DateEnvoi`, newest first; with several fields every query
                        ' sorts by `NumCommande` descending.
                        If _nb_champ_numero_de_dossier = 1 Then
                            Select Case Mode_manuel
                                Case True
                                    requete_select = requete_select & " ORDER BY SQLITE_prelevement_Labo.NumReference DESC;"

                                Case False
                                    requete_select = requete_select & " ORDER BY SQLITE_prelevement_Labo.DateEnvoi DESC;"

                            End Select


                        Else

                            requete_select = requete_select & " ORDER BY SQLITE_prelevement_Labo.NumCommande DESC;"

                        End If

                        _liste_des_requetes.Add(requete_select)

                    Next
                End If

            Next


            Return _liste_des_requetes

        Catch ex As Exception

            Call Dev_MsgBox_error_structure_Message(ex)
            Exit Function
        Finally

        End Try


    End Function
    Private Sub Changer_Affichage_message_Wait(ByVal valeur_Affichage_message_Wait As Boolean)
        ' Writes the property only when the value changes.
        If Affichage_message_Wait <> valeur_Affichage_message_Wait Then
            Affichage_message_Wait = valeur_Affichage_message_Wait
        End If
    End Sub

    Private Sub DTGV_ResultatsAmiante_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub btnEditerMission_Click(sender As Object, e As EventArgs)
        MsgBox("btnEditerMission_Click")
    End Sub

    Private Sub DTGV_ResultatsAmiante_MouseDown(sender As Object, e As MouseEventArgs)

        ' The menu opens only on a right-click, when the grid has rows and the folder-number
        ' parameter is not blank; one selected row and several selected rows open the same menu.
        If e.Button = MouseButtons.Right Then
            If lvGestion.Rows.Count > 0 Then
                If _PARA_COMMANDE_NUMERO_DE_DOSSIER.Trim.Length > 0 Then

                    Select Case lvGestion.SelectedRows.Count
                        Case 1
                            Call Afficher_Menu(Me, e.X, e.Y, -1, "")

                        Case Else
                            Call Afficher_Menu(Me, e.X, e.Y, -1, "")

                    End Select
                End If

            End If
            If lvGestion.SelectedRows.Count > 1 Then
                Return
            End If
        End If

    End Sub
    Private Sub Afficher_Menu(ByVal sender_composant As Object, ByVal _x As Integer, ByVal _y As Integer, ByVal numero_dossier_a_ouvrir As Integer, ByVal _num_dossier As String)
        ' Each right-click disposes the previous menu and builds a new one, so the click handler
        ' added below is attached to that new instance only.
        If MenuPrive IsNot Nothing Then MenuPrive.Dispose()
        MenuPrive = New ContextMenuStrip

        Dim mi_ As System.Windows.Forms.ToolStripItem = MenuPrive.Items.Add("Lancer la Synchro", Nothing)
        mi_.Name = "lancer_la_synchro"
        AddHandler MenuPrive.ItemClicked, AddressOf MenuPriveEnregistrement_Click

        ' Opening the menu also toggles `Pause_compteur`, so each right-click on the grid pauses
        ' or resumes the countdown.
        Call MettreEnPauseLaSynchronisationToolStripMenuItem_Click(sender_composant, System.EventArgs.Empty)

        ' The menu is placed at the mouse coordinates from the event, taken relative to
        ' `lvGestion`.
        MenuPrive.Show(lvGestion, New Point(_x, _y))

    End Sub

    Private Sub MenuPriveEnregistrement_Click(sender As Object, e As ToolStripItemClickedEventArgs)
        MsgBox("MenuPrive_Click")
    End Sub
    Public Property Pause_compteur As Boolean
        Get
            Return _Pause_compteur
        End Get
        Set(value As Boolean)
            _Pause_compteur = value
        End Set
    End Property

    Private Sub MettreEnPauseLaSynchronisationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MettreEnPauseLaSynchronisationToolStripMenuItem.Click
        ' Flips the pause state; the toolbar button below does the same.
        If Pause_compteur Then Pause_compteur = False Else Pause_compteur = True
    End Sub


    Private Sub Btn_Mettre_en_Pause_Click(sender As Object, e As EventArgs)
        If Pause_compteur Then Pause_compteur = False Else Pause_compteur = True


    End Sub


    Private Sub Timer_1_seconde_SynchroResultatsAmiante_Tick(sender As Object, e As EventArgs) Handles Timer_1_seconde_SynchroResultatsAmiante.Tick

        If Timer_1_seconde_en_cours = True Then
            Exit Sub
        End If

        Timer_1_seconde_en_cours = True

        ' While a synchronisation runs nothing counts. When paused, the threshold grows by one;
        ' otherwise the counter grows. Example: with a threshold of 10 and a counter at 9, the
        ' next tick makes it 10, which reaches 10, so the counter goes back to 0 and a
        ' synchronisation starts. With the starting threshold of 0, the first unpaused tick fires.
        If Synchronisation_Complete_en_cours = False Then
            If Pause_compteur Then
                timout_bouton_Btn_Lancer_synchro_dossier_base = timout_bouton_Btn_Lancer_synchro_dossier_base + 1
            Else
                timout_bouton_Btn_Lancer_synchro_dossier = timout_bouton_Btn_Lancer_synchro_dossier + 1
                If timout_bouton_Btn_Lancer_synchro_dossier >= timout_bouton_Btn_Lancer_synchro_dossier_base Then

                    timout_bouton_Btn_Lancer_synchro_dossier = 0


                    ' `ContextMenuOuvrir` is passed only to match the signature; the called
                    ' routine does not read it.
                    Call Timer_Operation_int_Timer_Operation_Synchro_Dossier_Tick(ContextMenuOuvrir)


                End If


            End If

        End If
        ' Cleared only after any launched synchronisation has returned, which covers the
        ' synchronous `Synchroniser` call made from this tick.
        Timer_1_seconde_en_cours = False



    End Sub

    Private Sub Timer_Operation_int_Timer_Operation_Synchro_Dossier_Tick(ByRef _sender As ToolStripMenuItem)
#Disable Warning IDE0060 ' Supprimer le paramètre inutilisé
        ' Timer-driven launches run in automatic mode, which selects the default queries, the
        ' `DateEnvoi` ordering and the "Auto" thread name.
        Call Lancer_Synchronisation_Complete_Tread(False)
#Enable Warning IDE0060 ' Supprimer le paramètre inutilisé

    End Sub

    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub


End Class
End Namespace
