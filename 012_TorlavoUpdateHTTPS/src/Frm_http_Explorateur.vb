Imports System.ComponentModel.ByteConverter
Imports Torlavo.Fonction_Generales
Imports Torlavo.Fonction_Communes
Imports Torlavo.Variables_Couleur
Imports System.Drawing.Drawing2D
Imports VIBlend.Theme
Imports VIBlend.Utilities
Imports VIBlend.WinForms
Imports VIBlend.WinForms.Controls
Imports System.Threading
Imports Newtonsoft.Json

Partial Friend Class Frm_http_Explorateur

    Inherits Form

#Region "Invoke event"

    ''' <summary>
    ''' permet de changer l'icone globalement
    ''' </summary>
    Sub InvokeChangeControl_ChangeImage(_ImageKey As String)
        ' The call is re-posted to the UI thread, and Exit Sub makes sure the body runs only once,
        ' there.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf InvokeChangeControl_ChangeImage), _ImageKey)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' modification de la jauge en tâche de fond
    ''' </summary>
    ''' <param name="percent_global">pourcentage de chargement</param>
    ''' <param name="percent_file">latance traitée</param>
    ''' <param name="speed">vitesse d'import</param>
    Sub InvokeChangeControl_ProgressBar(percent_global As Integer, percent_file As Integer, speed As Double, speedinstantanee As Double, downladFileWrite As Long)
        ' Invoke blocks this worker until the UI thread has run the call, so the UI thread must
        ' never wait on a thread that reports progress here. Exit Sub keeps the body from also
        ' running on the worker.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Integer, Integer, Double, Double, Long)(AddressOf InvokeChangeControl_ProgressBar), percent_global, percent_file, speed, speedinstantanee, downladFileWrite)
            Exit Sub
        End If
        ProgressBar.Value = percent_global
    End Sub

    ''' <summary>
    ''' affichage de l'erreur au téléchargement
    ''' </summary>
    ''' <param name="temps_attente_msecondes">temps avant de le masquer après affichage</param>
    Sub InvokeChangeControl_ErreurConnexion(LlConnectError_Visible As Boolean, temps_attente_msecondes As Integer)
        ' Same pattern: the body runs only on the UI thread, and the caller waits for it.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, Integer)(AddressOf InvokeChangeControl_ErreurConnexion), LlConnectError_Visible, temps_attente_msecondes)
            Exit Sub
        End If
        LlConnectError.Visible = LlConnectError_Visible
        LlConnectSuccess.Visible = Not LlConnectError_Visible
    End Sub

#End Region

#Region "Traduction"

    Sub New()

        ' Cet appel est requis par le concepteur.
        ' Add any initialization after the InitializeComponent() call. 

        InitializeComponent()
        'définit la langue par défaut english = 0
        Traduction(0)

    End Sub
    Sub Traduction(_Langue As C_Langues_Logiciel.C_Langue_Logiciel)

        'appel de l'objet contenant les traductions
        Dim c_langue As New C_Langues_Logiciel(_Langue)

    End Sub

#End Region

#Region "Loading Form"
    Dim _Timer_CmDLL_lance As Boolean
    Dim _Timer_Upload_lance As Boolean
    Private Sub FrameMainLoad(sender As Object, e As EventArgs) Handles Me.Load

        'couleur de fond : couleur grise prédéfinie 
        Me.BackColor = Transparente

        ' Two spaces separate the title from the version.
        Me.Text += "  " + Application.ProductVersion
    End Sub
#End Region

#Region "Timer"

    ''' <summary>Looks for new queue files on a thread, one look at a time.</summary>
    Private Sub Timer_CmDLL_Tick(sender As Object, e As EventArgs) Handles Timer_CmDLL.Tick
        If _Timer_CmDLL_lance Then Exit Sub
        _Timer_CmDLL_lance = True
        Dim thr As New Thread(Sub()
                                  ThreadAnalyse_des_nouveau_fichiers()
                                  ThreadAjouterListe()
                                  _Timer_CmDLL_lance = False
                              End Sub) With {.IsBackground = True}
        thr.Start()
    End Sub

    Private Sub Timer_Upload_Tick(sender As Object, e As EventArgs) Handles Timer_Upload.Tick
        If _Timer_Upload_lance Then Exit Sub
        _Timer_Upload_lance = True
        UploadsInit()
    End Sub


#End Region

#Region "Résultat"

    Private Sub OnButtonClick(sender As Object, e As EventArgs)

        ' CType throws if the sender is not a Button, so only buttons may be wired here; the check
        ' below only catches Nothing.
        Dim btn As Button = CType(sender, Button)
        If btn Is Nothing = False Then
            ' The choice is made on AccessibleName as set in the designer, so renaming it silently
            ' disables the button.
            Select Case btn.AccessibleName
                Case = "ButtonEffacerSelection"
                    Frm_ChoixDesComposants.Effacer_Tous_Choix()

                Case = "ButtonEffacerTout"
                    Frm_ChoixDesComposants.Effacer_Tous_Choix()

            End Select
        End If

    End Sub

    Private Shared Sub OnApplicationClose(sender As Object, e As FormClosingEventArgs)

    End Sub

    Private Sub ListView1_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs)

    End Sub

#Region "Connexion"



    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Lancer_connexion()
    End Sub

    ''' <summary>The base (account) of the login on the server, "-1" when the server refuses it.</summary>
    Friend ID_base As String = ""
    Private Liste_path As String = "/"

    ''' <summary>
    ''' Sends a command to the server named in txt_serveur (its fields separated by null characters) and
    ''' returns the server's answer.
    ''' </summary>
    Friend Function dialogue_client_serveur(_commande As String) As String
        Using _client = C_General_Internet_upload.Client()
            Return _client.UploadString(txt_serveur.Text.TrimEnd("/"c) & "/dialogue", _commande)
        End Using
    End Function

    Private Sub Lancer_connexion_tread()

        ' This runs on the worker thread, so the update goes through Invoke.
        InvokeChangeControl_ProgressBar(0, 0, 0, 0, 0)
        Try
            ID_base = dialogue_client_serveur("connexion" & vbNullChar & txt_login.Text & vbNullChar & txt_mdp.Text)
        Catch ex As Net.WebException
            ID_base = "-1"
        End Try
        InvokeChangeControl_ErreurConnexion(ID_base = "-1", 0)
        If ID_base <> "-1" Then Me.Invoke(New Action(Of String)(AddressOf rafraichir_repertoire), "/")
        Me.Invoke(New Action(AddressOf Me.Select))
    End Sub

    Public Sub Lancer_connexion()

        ' This runs on the UI thread, so the gauge is set to 1 before the worker resets it to 0.
        InvokeChangeControl_ProgressBar(1, 0, 0, 0, 0)


        ' A new Thread is a foreground thread by default, so the process stays alive until it
        ' returns even if the form is closed.
        Dim thr As Thread = New Thread(AddressOf Lancer_connexion_tread)
        thr.Start()


    End Sub
#End Region



    Private Sub txt_mdp_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_mdp.KeyDown
        ' KeyData includes modifiers, so Shift+Enter or Ctrl+Enter do not start a connection.
        If e.KeyData = Keys.Enter Then

            ' Only the login must be filled in; an empty password still connects.
            If Not String.IsNullOrEmpty(txt_login.Text) Then
                'si la longueur du texte n'est pas nulle
                'on lance un connect
                Lancer_connexion()
            Else
                txt_login.Focus()
            End If

        End If
    End Sub

    Private Sub txt_mdp_TextChanged(sender As Object, e As EventArgs) Handles txt_mdp.TextChanged

    End Sub

    Private Sub DTGV_Acces_rapides_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
#Disable Warning BC42016 ' Conversion implicite de 'Object' en 'String'.
        ' Cells(1) is the path column of the quick-access grid.
        rafraichir_repertoire(DTGV_Acces_rapides.CurrentRow.Cells(1).Value)
#Enable Warning BC42016 ' Conversion implicite de 'Object' en 'String'.
    End Sub

    Private Sub DTGV_Acces_rapides_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
#Disable Warning BC42016 ' Conversion implicite de 'Object' en 'String'.
        rafraichir_repertoire(DTGV_Acces_rapides.CurrentRow.Cells(1).Value)
#Enable Warning BC42016 ' Conversion implicite de 'Object' en 'String'.
    End Sub

    ''' <summary>
    ''' Lists the server folder: one line per entry, tab fields 3 name, 5 folder (a folder's own path, a
    ''' file's folder), 6 size, 7 date, 8 type, as the restoration form reads them.
    ''' </summary>
    Private Sub rafraichir_repertoire(reperoire As String)
        Liste_path = reperoire
        TextBox3.Text = reperoire
        DTGV_Fichiers.Rows.Clear()
        For Each elem In dialogue_client_serveur("getliste" & vbNullChar & reperoire & vbNullChar & ID_base).Split(vbLf)
            If elem.Trim = "" OrElse elem = "-1" Then Continue For
            Dim fic_info() As String = elem.Split(vbTab)
            DTGV_Fichiers.Rows.Add(Nothing, fic_info(3), fic_info(5), fic_info(8), fic_info(6), fic_info(7), Nothing, Nothing, Nothing)
        Next
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        rafraichir_repertoire(Liste_path.Substring(0, Math.Max(1, Liste_path.TrimEnd("/"c).LastIndexOf("/"c))))
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        rafraichir_repertoire(Liste_path)
    End Sub


#End Region


#Region "DTGV Fichiers"

#Disable Warning BC42016 ' Conversion implicite de 'Object' en 'String'.
    Private Sub DTGV_Fichiers_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Fichiers.CellContentClick

    End Sub

    Dim MenuPrive As System.Windows.Forms.ContextMenuStrip
    Dim DTGV_Fichiers_Rows_e_RowIndex As System.Windows.Forms.DataGridViewRow
    Private Sub DTGV_Fichiers_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Fichiers.CellClick

        ' Header clicks give an index of -1, which would make Columns() throw.
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub

        ' Cases match column Name values from the designer and must be kept in step with them.
        Select Case DTGV_Fichiers.Columns(e.ColumnIndex).Name

            Case = "DTGV_Fichiers_Download"


            Case = "DTGV_Fichiers_delete"

                'attribution de la valeur de la cellule correspondante à la sélection de la ligne

                DTGV_Fichiers_Rows_e_RowIndex = DTGV_Fichiers.Rows(e.RowIndex)


            Case = "ColNom"


            Case = "DTGV_Fichiers_Options"
                ' The saved versions of the row's file, to restore one; the folder is listed again after.
                Using _Frm As New Frm_http_restauration(DTGV_Fichiers.Rows(e.RowIndex).Cells(2).Value & "/" & DTGV_Fichiers.Rows(e.RowIndex).Cells(1).Value, Me)
                    _Frm.ShowDialog(Me)
                End Using
                rafraichir_repertoire(Liste_path)

        End Select

    End Sub

    Private Sub DTGV_Fichiers_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DTGV_Fichiers.CellMouseDown

        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right = True Then

            Select Case DTGV_Fichiers.Columns(e.ColumnIndex).Name

                Case = "DTGV_Fichiers_Download"


                Case = "DTGV_Fichiers_delete"

                    'attribution de la valeur de la cellule correspondante à la sélection de la ligne

                    DTGV_Fichiers_Rows_e_RowIndex = DTGV_Fichiers.Rows(e.RowIndex)


                Case = "ColNom"


                Case = "DTGV_Fichiers_Options"


            End Select


        End If

    End Sub

    Private Sub MenuPriveDTGV_Fichiers_Click(sender As Object, e As ToolStripItemClickedEventArgs)

        ' The menu item's AccessibleName must equal this string to be handled.
        Select Case e.ClickedItem.AccessibleName

            Case = "DTGV_Fichiers_delete"

        End Select

    End Sub
    Private Sub DTGV_Fichiers_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Fichiers.CellDoubleClick

        If e.RowIndex < 0 OrElse DTGV_Fichiers.CurrentRow Is Nothing Then Exit Sub

#Disable Warning BC42016 ' Conversion implicite de 'Object' en 'String'.
        ' Cells(2) is the folder path column, so a double-click opens the row's folder.
        rafraichir_repertoire(DTGV_Fichiers.CurrentRow.Cells(2).Value)
#Enable Warning BC42016 ' Conversion implicite de 'Object' en 'String'.

    End Sub


    Private Sub DTGV_Fichiers_DragDrop(sender As Object, e As DragEventArgs) Handles DTGV_Fichiers.DragDrop

    End Sub

    Private Sub DTGV_Fichiers_DragDrop(Chemin_fichier As String, reperoire_distant As String)

    End Sub

    Private Sub DTGV_Fichiers_DragEnter(sender As Object, e As DragEventArgs) Handles DTGV_Fichiers.DragEnter

    End Sub


#End Region
#Enable Warning BC42016 ' Conversion implicite de 'Object' en 'String'.
End Class
