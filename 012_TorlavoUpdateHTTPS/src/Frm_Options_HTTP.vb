''' <summary>
''' Options dialog for the HTTPS transfer settings. On load it copies the shared global settings
''' (auto-close, proxy use, proxy authentication and the four proxy text fields) into its controls.
''' While the user edits, the check boxes enable or disable the dependent fields and turn orange
''' when they differ from the saved globals. Saving copies the controls back into the same globals
''' and then rewrites Config_HTTPS.ini from them, so the globals are the only channel between the
''' form and the file. The event handlers are attached only after the controls are filled, so
''' loading is not treated as an edit.
''' </summary>
Friend Class Frm_Options_HTTP
    Private autorisation_modification_parametres As Boolean

    '##################################################################################################################################################
    '#########################################                CONSTRUCTEUR                     ########################################################
    '##################################################################################################################################################
    Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

#Region "Traduction"
    Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub
#End Region

    Private Sub OnFrameLoad(sender As Object, e As EventArgs) Handles Me.Load

        ' Handlers are removed before the controls are filled so that setting Checked here does
        ' not run OnCheckStateChanged; removing first also keeps each handler attached once if
        ' Load runs again.
        RemoveHandler CxOptionsProxy.CheckStateChanged, AddressOf OnCheckStateChanged
        RemoveHandler CxOptionsProxyAuth.CheckStateChanged, AddressOf OnCheckStateChanged
        RemoveHandler BnOptionsEnregistrer.Click, AddressOf OnButtonClick

        CxOptionsFermer.Checked = G_FermerAuto
        CxOptionsProxy.Checked = G_UtiliserUnProxy
        CxOptionsProxyAuth.Checked = G_ProxyAuth
        TxOptionsProxy1.Text = G_Proxy1
        TxOptionsProxy2.Text = G_Proxy2
        TxOptionsProxyAuth1.Text = G_ProxyAuth1
        TxOptionsProxyAuth2.Text = G_ProxyAuth2
        ' Called directly because the change handler is detached, so the enabled state must be set
        ' from the loaded values here.
        ToggleChamps()

        AddHandler CxOptionsProxy.CheckStateChanged, AddressOf OnCheckStateChanged
        AddHandler CxOptionsProxyAuth.CheckStateChanged, AddressOf OnCheckStateChanged
        AddHandler BnOptionsEnregistrer.Click, AddressOf OnButtonClick

        CenterToParent()

    End Sub

    ''' <summary>
    ''' The proxy address fields and the auth check box follow the proxy box; the auth fields then
    ''' depend on both boxes.
    ''' </summary>
    Private Sub ToggleChamps()
        TxOptionsProxy1.Enabled = CxOptionsProxy.Checked
        TxOptionsProxy2.Enabled = CxOptionsProxy.Checked
        CxOptionsProxyAuth.Enabled = CxOptionsProxy.Checked
        ToggleChampsAuth()
    End Sub

    Private Sub ToggleChampsAuth()
        ' Auth fields are usable only when both boxes are checked, so unchecking the proxy box
        ' disables them even if the auth box stays checked.
        TxOptionsProxyAuth1.Enabled = CxOptionsProxy.Checked AndAlso CxOptionsProxyAuth.Checked
        TxOptionsProxyAuth2.Enabled = CxOptionsProxy.Checked AndAlso CxOptionsProxyAuth.Checked
    End Sub

    Private Sub OnCheckStateChanged(sender As Object, e As EventArgs)
        ToggleChamps()
        ' Change la couleur de l'élément modifié si besoin
        If G_UtiliserUnProxy Xor CxOptionsProxy.Checked Then
            CxOptionsProxy.ForeColor = Color.Orange
        Else
            CxOptionsProxy.ForeColor = Color.Black
        End If

        If G_ProxyAuth Xor CxOptionsProxyAuth.Checked Then
            CxOptionsProxyAuth.ForeColor = Color.Orange
        Else
            CxOptionsProxyAuth.ForeColor = Color.Black
        End If

    End Sub

    Private Sub OnButtonClick(sender As Object, e As EventArgs)

        ' GESTION DES PROXY

        G_FermerAuto = CxOptionsFermer.Checked
        ' The globals must be updated before the save call, because
        ' ConfigHTTPS_TRANSFERT_Sauvegarder writes the globals, not the controls.
        G_UtiliserUnProxy = CxOptionsProxy.Checked
        G_ProxyAuth = CxOptionsProxyAuth.Checked
        G_Proxy1 = TxOptionsProxy1.Text
        G_Proxy2 = TxOptionsProxy2.Text
        G_ProxyAuth1 = TxOptionsProxyAuth1.Text
        G_ProxyAuth2 = TxOptionsProxyAuth2.Text


        ConfigHTTPS_TRANSFERT_Sauvegarder()
        ' DialogResult OK lets the caller of ShowDialog tell a save from a plain close.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Friend Sub ConfigHTTPS_TRANSFERT_Sauvegarder()

        ' The path ends with a separator so the file name can be appended directly.
        file_dossier_param = dossierApplicationData & "\" & dossier_parametres & "\"

        Diagnostics.Debug.Print(" -> sauvegarde de la config : " & file_dossier_param & "Config_HTTPS.ini")

        ' The directory is created when missing before the writer is opened; passing False for
        ' append replaces any existing file instead of adding to it.
        Dim fichier As New Microsoft.VisualBasic.Devices.Computer
        Dim filewriter As System.IO.StreamWriter

        'cette ligne permet de verifier si le dossier ou l'on veut créer le fichier config.ini existe.
        If fichier.FileSystem.DirectoryExists(file_dossier_param) Then
            'creation du fichier config.ini
            filewriter = fichier.FileSystem.OpenTextFileWriter(file_dossier_param & "Config_HTTPS.ini", False)
        Else
            'creation du dossier
            fichier.FileSystem.CreateDirectory(file_dossier_param)
            'creation du fichier config.ini
            filewriter = fichier.FileSystem.OpenTextFileWriter(file_dossier_param & "Config_HTTPS.ini", False)
        End If

        'debut d'écriture dans le fichier config.ini
        Diagnostics.Debug.Print(" -> sauvegarde du fichier de config")

        ' Each setting is written as key=value with the version line first; Boolean globals are
        ' written as True or False.
        filewriter.WriteLine("version_param_HTTPS" & "=" & "1")
        filewriter.WriteLine("##REPERTOIRE DES DOSSIERS PARTAGES")
        filewriter.WriteLine("FermerAuto" & "=" & G_FermerAuto)
        filewriter.WriteLine("UtiliserUnProxy" & "=" & G_UtiliserUnProxy)
        filewriter.WriteLine("proxy_auth_requise" & "=" & G_ProxyAuth)
        filewriter.WriteLine("Proxy1" & "=" & G_Proxy1)
        filewriter.WriteLine("Proxy2" & "=" & G_Proxy2)
        filewriter.WriteLine("Proxy_auth1" & "=" & G_ProxyAuth1)
        filewriter.WriteLine("Proxy_auth2" & "=" & G_ProxyAuth2)

        filewriter.WriteLine("##DIRECTORY OF LANGUAGE")
        ' [END] closes the settings block; the trailer line after it is not in key=value form.
        filewriter.WriteLine("[END]")
        filewriter.WriteLine(" --> File Version = 1")

        Console.WriteLine("-> Debug.Print + 1")

        'fermeture du fichier config.ini
        filewriter.Close()

    End Sub

    Private Sub OnOptionsFormClosing(sender As Object, e As FormClosingEventArgs)

    End Sub
End Class
