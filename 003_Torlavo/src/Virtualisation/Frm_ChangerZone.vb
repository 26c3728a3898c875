Imports Torlavo.WEBDAV.CommunicationZoneEchange
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
''' <summary>
''' Sous fenêtre de Torlavo permettant de changer de Zone d'échange
''' </summary>
Partial Friend Class Frm_ChangerZone

    ''' <summary> Variable indiquant si le formlaire a bien été chargé </summary>
    Public FormLoaded As Boolean

    ''' <summary> Stockage de la référence de la zone d'échange chargée initialement </summary>
    Private _Config_Reference_ZE As String
    ''' <summary> Stockage du mot de passe de la zone d'échange chargée initialement </summary>
    Private _Config_Mot_de_passe_ZE As String
    ''' <summary> Stockage du nom de la zone d'échange chargée initialement </summary>
    Private _Config_Nom_ZE As String


    ''' <summary> Variable indiquant si le dossier est chargé pour la première fois, ou s'il s'agit d'un chargement depuis une zone d'échange ou un chargement depuis un dossier local </summary>
    Private Mode_Import As Boolean
    ''' <summary>
    ''' Fonction de chargement de cette sous fenêtre
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal _Mode_Import As Boolean)
        MyBase.New()
        InitializeComponent()

        ' Kept for the later handlers. Loading the form does not read it.
        Me.Mode_Import = _Mode_Import
    End Sub
    ''' <summary>
    ''' Fonction de traduction de la fenêtre pour traduire chaque champs dans la langue choisie par l'utilisateur
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
        ' The first text that throws leaves the remaining labels in their previous language, with
        ' no message.
        Try
            Me.Text = _Langue.ALL_Zone_Echange
            Label1.Text = _Langue.ChangeZoneEchange_Choix_Zone_Echange
            Label2.Text = _Langue.ChangeZoneEchange_Intitule_Zone_Echange
            Label3.Text = _Langue.ChangeZoneEchange_Mot_De_Passe

            btnSaveChoix.Text = _Langue.Enregistrement_Nouvelle_Zone
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fonction de chargement de cette sous fenêtre
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnLoadFrameChangerZone(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadResources()
    End Sub
    ''' <summary>
    ''' Fontion de chargement des informations spécifiques au logiciel Torlavo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadResources()
        Try
            '----------------------------------------------------------------------------------------------------------------------------------------------------------
            '       Chargement de la base de données locale des zones d'échange
            '----------------------------------------------------------------------------------------------------------------------------------------------------------
            If VB_Cloture_session <> -1 And m_langageactuel.TorlavoLoaded Then
                MAJ_DTGV_Zone_Echange()

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sous programme de mise à jour du datagrid view de choix de la zone d'échange à charger
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MAJ_DTGV_Zone_Echange()
        Try
            Dim btnCell As DataGridViewButtonCell
            '-----------------------------------------------------------------------------------------------------------------------------------------------------
            '       Chargement de la liste des zones d'échanges connues du poste
            '------------------------------------------------------------------------------------------------------------------------------------------------------
            DTGV_Zone_Echange.Rows.Clear()
            ' The rows follow the order of LIste_Zones_echange, so a row index matches the list
            ' index as long as the grid is not sorted.
            For Each z As C_Zone_Echange In TorlavoBaseDonnees.LIste_Zones_echange
                ' The values must follow the designer column order: label, reference, password,
                ' then an empty caption for the button column.
                DTGV_Zone_Echange.Rows.Add(z.labelgroup, z.Reference, z.MDP, "")
                ' Count - 1 is the row just added only while the grid has no new-row placeholder
                ' at the end. Cells(3) casts to a button cell only while the fourth column stays a
                ' DataGridViewButtonColumn.
                btnCell = DTGV_Zone_Echange.Rows(DTGV_Zone_Echange.Rows.Count - 1).Cells(3)
                btnCell.Style.BackColor = Color.Gainsboro
                btnCell.Style.SelectionBackColor = Color.DarkGray
                btnCell.FlatStyle = FlatStyle.Flat
            Next

            ' Pending window messages are handled here, so the filled grid repaints before Load
            ' returns. Other queued events can also run at this point.
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sous programme de clique sur le bouton "Sélectionner la zone d'échange" du datagrid view des zones d'échanges
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnClickButton(sender As Object, e As EventArgs)
        '--------------------------------------------------------------------------------------------------------------------------------------------------------------------
        '               APPEL DE LA ZONE D'ECHANGE
        '--------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DTGV_Zone_Echange_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Zone_Echange.CellContentClick
        Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DTGV_Zone_Echange_CellErrorTextNeeded(sender As Object, e As DataGridViewCellErrorTextNeededEventArgs) Handles DTGV_Zone_Echange.CellErrorTextNeeded

    End Sub

    Private Sub OnCellValueChangedDataGridView(sender As Object, e As DataGridViewCellEventArgs)
        Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
End Namespace
