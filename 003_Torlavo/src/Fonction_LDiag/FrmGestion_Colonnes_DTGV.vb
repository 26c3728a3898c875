' Lets the user choose, order and remove the columns shown by a DataGridView, then turns that
' choice into a column-description string. Dtgv_Toutes lists the visible columns of the dictionary
' given to the constructor. Dtgv_Actuel holds the chosen list, first read from the target grid;
' rows are dragged into it from Dtgv_Toutes, moved with the arrow buttons or removed. Creer_Chaine
' serialises Dtgv_Actuel into liste_des_colonnes_a_modifier and applies it to the target grid
' through C_Gestion_Colonnes_DTGV, and the caller reads that field once the modal dialog closes. A
' row whose first cell is 0 can be neither moved nor removed.
Imports Torlavo.Control_Vblend
Imports Torlavo.Fonction_Communes

Namespace Fonction_LDiag
    Friend Class FrmGestion_Colonnes_DTGV

        Private cs As C_Sizer

        ''' <summary>
        ''' Stays False until Load has filled the grids, so Resize events raised before then do
        ''' nothing.
        ''' </summary>
        Private _formloaded As Boolean = False

        Private tableau_champ_colonnes() As String

        ''' <summary>
        ''' Receives by reference the string that DTGV_Modifier_Affichage_Colonnes rebuilds from the
        ''' target grid's columns after a save or restore.
        ''' </summary>
        Private _chine_a_retourner As String

        ''' <summary>
        ''' Read by the caller after the dialog closes: the string built by Creer_Chaine, or "VIDE"
        ''' after the restore button.
        ''' </summary>
        Public liste_des_colonnes_a_modifier As String

        Public _DTGV As DataGridView

        ''' <summary>
        ''' Every column known to the caller, keyed by string; it only feeds Dtgv_Toutes.
        ''' </summary>
        Private _liste_des_colonnes As Dictionary(Of String, C_Info_liste_colonnes)

        Private _bulles As New ToolTip()

        Public Sub New(ByRef __liste_des_colonnes As Dictionary(Of String, C_Info_liste_colonnes), ByRef __DTGV As DataGridView)
            ' InitializeComponent must run before Traduction, which writes texts and tooltips on
            ' the controls it creates.
            Me.InitializeComponent()
            Me._liste_des_colonnes = __liste_des_colonnes
            Me._DTGV = __DTGV

            Traduction(Langue_logiciel)
        End Sub

        Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
            ''Traduction Titres colonnes
            Me.ColumnTitre.HeaderText = _Langue.Txt_0109_Titre
            ''Traduction des titres de boutons
            Me.Btn_enregistrer.Text = _Langue.Txt_0026_Enregistrer
            Me.Btn_effacer.Text = _Langue.Txt_0052_Supprimer
            ''Traduction des textes de labels
            Me.VLabel11.Text = _Langue.Txt_0082_Label
            Me.VLabel1.Text = _Langue.Txt_0081_Label & _Langue.Txt_0051_Deuxpoints
            ''Traduction Aide bulles des boutons
            _bulles.SetToolTip(Me.Btn_enregistrer, _Langue.Txt_0114_Tips_Enregistrer)
            _bulles.SetToolTip(Me.Btn_effacer, _Langue.Txt_0115_Tips_Supprimer)
            _bulles.SetToolTip(Me.Btn_Restaurer, _Langue.Txt_0256_Tips_Restaurer_les_colonnes_par_defaut)
            _bulles.SetToolTip(Me.Btn_Valeurs_Actuelles, _Langue.Txt_0257_Tips_Visualiser_les_colonnes_actuellement_visibles)
        End Sub

        ''' <summary>
        ''' Order matters: both lists are loaded and coloured before the flag is raised, and the
        ''' closing simulated click reapplies the target grid's current layout and builds the first
        ''' string.
        ''' </summary>
        Private Sub Frm_Liste_Colonnes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ''''Initialisation des variables de la fenetre
            _formloaded = False

            ''Formatage des grid
            Dtgv_Actuel.GridFormatting()
            Dtgv_Toutes.GridFormatting()

            ''Chargement des grid
            Chargement_Grid_Colonnes()
            Chargement_Grid_Colonnes_Visibles()

            ''Colorisation des grid
            Colorier_DTGV()

            cs = New C_Sizer(Me)

            _formloaded = True

            Btn_Valeurs_Actuelles_Click(Nothing, EventArgs.Empty)
        End Sub

        Private Sub Frm_Liste_Colonnes_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
            If cs IsNot Nothing AndAlso _formloaded = True Then
                cs.ResizeControls()
            End If
        End Sub

        ''' <summary>
        ''' Adds one row (index, header) per column that has a grid column attached, then removes
        ''' the row of each hidden column, found through CellFromText on its header text, so only
        ''' visible columns stay listed.
        ''' </summary>
        Private Sub Chargement_Grid_Colonnes()
            ''vider grid
            Dtgv_Toutes.Rows.Clear()

            ''Chargement Grid
            For Each ligne_DA As KeyValuePair(Of String, C_Info_liste_colonnes) In _liste_des_colonnes
                If ligne_DA.Value.Colonne IsNot Nothing Then
                    Dim row As Object() = {ligne_DA.Value.Index, ligne_DA.Value.Colonne.HeaderText}
                    Dtgv_Toutes.Rows.Add(row)

                    ''Afficher ou non les collones masquées
                    If ligne_DA.Value.Colonne.Visible = False Then
                        ''+modif du 29032021-10H21=
                        Dim colonne_numero As Integer = Dtgv_Toutes.CellFromText(ligne_DA.Value.Colonne.HeaderText)
                        Dtgv_Toutes.Rows.RemoveAt(colonne_numero)
                        ''=+modif du 29032021-10H21
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Uses Creer_Liste_Largeur_Colonne_fn with no exclusions, so it lists the target grid's
        ''' columns whose index matches an ID_LD_Libelles entry.
        ''' </summary>
        Private Sub Chargement_Grid_Colonnes_Visibles()
            ''vider grid
            Dtgv_Actuel.Rows.Clear()

            ''Chargement Grid
            For Each ligne As C_Info_liste_colonnes In C_Gestion_Colonnes_DTGV.Creer_Liste_Largeur_Colonne_fn(_DTGV, New System.Collections.Generic.List(Of String)).Values.ToList
                Dim row As Object() = {ligne.Index, ligne.Colonne.HeaderText}
                Dtgv_Actuel.Rows.Add(row)
            Next

        End Sub

        ''' <summary>
        ''' Re-run after every insertion, move or drop, since each of these changes the rows of the
        ''' grids.
        ''' </summary>
        Friend Sub Colorier_DTGV()
            ''Colorier grid colonnes
            Dtgv_Actuel.Colorize_DataGridView()
            Dtgv_Toutes.Colorize_DataGridView()
        End Sub

        ''' <summary>
        ''' For each row, appends the first two cells each followed by separerchaine_champ, then the
        ''' third followed by separerchaine_2; a row 3, "Nom", w gives "3", separerchaine_champ,
        ''' "Nom", separerchaine_champ, w, separerchaine_2.
        ''' </summary>
        Friend Sub Creer_Chaine()
            Dim i_chaine As String = ""
            For Each row As DataGridViewRow In Dtgv_Actuel.Rows
                i_chaine += row.Cells(0).Value & separerchaine_champ
                i_chaine += row.Cells(1).Value & separerchaine_champ
                i_chaine += row.Cells(2).Value & separerchaine_2
            Next
            ' Actualiser_Largeur_Colonne_fn_charger takes the string by value, so the field keeps
            ' the text built here after the grid is updated.
            liste_des_colonnes_a_modifier = i_chaine

            ''Modif aux colonnes du dataGrid
            Modifier__Colonne_Liste_Colonnes_Au_Datagrid(_DTGV, liste_des_colonnes_a_modifier)

            ''Modif grid
            C_Gestion_Colonnes_DTGV.Actualiser_Largeur_Colonne_fn_charger(_DTGV, liste_des_colonnes_a_modifier)

        End Sub

        Private Sub Btn_fleche_haut_Click(sender As Object, e As EventArgs) Handles Btn_fleche_haut.Click
            Monte_Ligne_dans_DTGV(Me.Dtgv_Actuel)
        End Sub

        Private Sub Btn_fleche_bas_Click(sender As Object, e As EventArgs) Handles Btn_fleche_bas.Click
            Descend_Ligne_dans_DTGV(Me.Dtgv_Actuel)
        End Sub

        ''' <summary>
        ''' Removes the selected row unless its first cell is 0, which keeps that row in the list.
        ''' </summary>
        Private Sub Btn_effacer_Click(sender As Object, e As EventArgs) Handles Btn_effacer.Click
            If Me.Dtgv_Actuel.SelectedRows.Count > 0 Then
                If Me.Dtgv_Actuel.SelectedRows(0).Cells(0).Value <> 0 Then
                    Me.Dtgv_Actuel.Rows.Remove(Me.Dtgv_Actuel.SelectedRows(0))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Builds the string, applies it to the target grid, then closes; the caller reads
        ''' liste_des_colonnes_a_modifier afterwards.
        ''' </summary>
        Private Sub Btn_enregistrer_Click(sender As Object, e As EventArgs) Handles Btn_enregistrer.Click
            Creer_Chaine()
            C_Gestion_Colonnes_DTGV.DTGV_Modifier_Affichage_Colonnes(_DTGV, _chine_a_retourner, New System.Collections.Generic.List(Of String))
            Me.Close()
        End Sub

        Private Sub Btn_Restaurer_Click(sender As Object, e As EventArgs) Handles Btn_Restaurer.Click
            Creer_Chaine()
            C_Gestion_Colonnes_DTGV.DTGV_Modifier_Affichage_Colonnes(_DTGV, _chine_a_retourner, New System.Collections.Generic.List(Of String))
            Me.Btn_Valeurs_Actuelles_tr()
            ' Set last because Btn_Valeurs_Actuelles_tr ends with Creer_Chaine, which would
            ' overwrite this marker; the caller receives "VIDE" unless a later save rebuilds the
            ' string.
            liste_des_colonnes_a_modifier = "VIDE"
        End Sub

        ''' <summary>
        ''' Reads the target grid's present layout into a string, applies it back, reloads both
        ''' lists and rebuilds the string; Load calls it with a Nothing sender.
        ''' </summary>
        Private Sub Btn_Valeurs_Actuelles_Click(sender As Object, e As EventArgs) Handles Btn_Valeurs_Actuelles.Click
            Dim liste_parametres_actuels As String = C_Gestion_Colonnes_DTGV.Creer_Liste_Largeur_Colonne_fn(_DTGV, New List(Of String)).Values.ToList.Get_String_Info_Liste_Colonnes()

            ''Modif aux colonnes du dataGrid
            Modifier__Colonne_Liste_Colonnes_Au_Datagrid(_DTGV, liste_parametres_actuels)

            ''Modif grid
            C_Gestion_Colonnes_DTGV.Actualiser_Largeur_Colonne_fn_charger(_DTGV, liste_parametres_actuels)

            ''Chargements des grids
            Chargement_Grid_Colonnes()
            Chargement_Grid_Colonnes_Visibles()
            Colorier_DTGV()
            Creer_Chaine()
        End Sub
        ''' <summary>
        ''' Same sequence as Btn_Valeurs_Actuelles_Click, but it starts from the form's own string
        ''' instead of the target grid's layout.
        ''' </summary>
        Private Sub Btn_Valeurs_Actuelles_tr()
            Dim liste_parametres_actuels As String = Me.liste_des_colonnes_a_modifier

            ''Modif aux colonnes du dataGrid
            Modifier__Colonne_Liste_Colonnes_Au_Datagrid(_DTGV, liste_parametres_actuels)

            ''Modif grid
            C_Gestion_Colonnes_DTGV.Actualiser_Largeur_Colonne_fn_charger(_DTGV, liste_parametres_actuels)

            ''Chargements des grids
            Chargement_Grid_Colonnes()
            Chargement_Grid_Colonnes_Visibles()
            Colorier_DTGV()
            Creer_Chaine()
        End Sub

        ''' <summary>
        ''' Moves the selected row up one place unless it is the first row or its first cell is 0;
        ''' only the first two cell values are copied into the new row.
        ''' </summary>
        Friend Sub Monte_Ligne_dans_DTGV(ByVal DTGV As DataGridView)
            If DTGV.SelectedRows.Count > 0 Then
                If DTGV.SelectedRows(0).Cells(0).Value <> 0 Then

                    ''Intertion
                    Dim index_action As Integer = DTGV.Rows(DTGV.SelectedRows(0).Index).Cells(0).Value
                    If index_action = 0 Then Exit Sub

                    If DTGV.SelectedRows(0).Index > 0 Then
                        Dim index_ligne As Integer = DTGV.SelectedRows(0).Index
                        ' Inserting above shifts the selected row down by one, so the copy lands
                        ' at index-1 and the original, still the selected object, is then removed;
                        ' row 4 is copied to 3, the original moves to 5 and is removed.
                        DTGV.Rows.Insert(DTGV.SelectedRows(0).Index - 1, DTGV.SelectedRows(0).Cells(0).Value, DTGV.SelectedRows(0).Cells(1).Value)

                        DTGV.Rows.Remove(DTGV.SelectedRows(0))

                        ''Colorisation
                        Me.Colorier_DTGV()

                        ''selection
                        Try
                            DTGV.Rows(index_ligne - 1).Selected = True
                            DTGV.CurrentCell = DTGV.Rows(index_ligne - 1).Cells(1)
                        Catch
                        End Try
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Moves the selected row down one place unless its first cell is 0, it is the last row, or
        ''' the row below is the new-row placeholder.
        ''' </summary>
        Friend Sub Descend_Ligne_dans_DTGV(ByVal DTGV As DataGridView)
            If DTGV.SelectedRows.Count > 0 Then
                ''Stocker la valeur du premier élément de la ligne sélectionnée
                Dim index_action As Integer = DTGV.Rows(DTGV.SelectedRows(0).Index).Cells(0).Value
                If index_action = 0 Then Exit Sub

                ''Condition d'arrêt lorsuqe l'utilisateur a sélectionné la dernière ligne
                If DTGV.SelectedRows(0).Index < Me.Dtgv_Actuel.Rows.Count - 1 AndAlso DTGV.Rows(DTGV.SelectedRows(0).Index + 1).IsNewRow = False Then
                    Dim index_ligne As Integer = DTGV.SelectedRows(0).Index
                    ''Intertion
                    DTGV.Rows.Insert(DTGV.SelectedRows(0).Index + 2, DTGV.SelectedRows(0).Cells(0).Value, DTGV.SelectedRows(0).Cells(1).Value)

                    ''Remove de l'ancienne ligne
                    DTGV.Rows.Remove(DTGV.SelectedRows(0))

                    ''Coloriage
                    Me.Colorier_DTGV()

                    ''Selection
                    DTGV.Rows(index_ligne + 1).Selected = True
                    DTGV.CurrentCell = DTGV.Rows(index_ligne + 1).Cells(1)
                End If
            End If
        End Sub

        ''' <summary>
        ''' A left press on a cell, not on a row header, starts a copy drag that carries the
        ''' DataGridViewRow itself; a press outside the rows gives rowIndex -1 and starts nothing.
        ''' </summary>
        Private Sub Dtgv_Toutes_MouseDown(sender As Object, e As MouseEventArgs) Handles Dtgv_Toutes.MouseDown
            ''1 make sure it is left mouse button
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Me.Dtgv_Toutes.HitTest(e.X, e.Y).Type = DataGridViewHitTestType.RowHeader Then Exit Sub

                ''2 here you can either store the clicked row index, but if you need it later then add to List and collect the indexes in it.
                Dim rowIndex As Integer = Me.Dtgv_Toutes.HitTest(e.X, e.Y).RowIndex

                ''do check
                If rowIndex >= 0 Then
                    ''3 this initiates dragging with DataGridViewRow and copy of the clicked row
                    DoDragDrop(Me.Dtgv_Toutes.Rows(rowIndex), DragDropEffects.Copy)
                End If


                ''see also DoDragDrop method-overloads

                ''be sure you have chosen MultiSelect = False (in dgv properties)
            End If
        End Sub

        ''' <summary>
        ''' Applies the same rule as the delete button: a row whose first cell is 0 stays.
        ''' </summary>
        Private Sub Dtgv_Actuel_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dtgv_Actuel.CellDoubleClick
            If Dtgv_Actuel.SelectedRows.Count > 0 Then
                If Dtgv_Actuel.SelectedRows(0).Cells(0).Value <> 0 Then
                    If Me.Dtgv_Actuel.SelectedRows.Count > 0 Then
                        If Me.Dtgv_Actuel.SelectedRows(0).Cells(0).Value <> 0 Then
                            Me.Dtgv_Actuel.Rows.Remove(Me.Dtgv_Actuel.SelectedRows(0))
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Appends the dropped row's first two values at the end of Dtgv_Actuel; each drop adds a
        ''' new row, so the same column can be listed more than once.
        ''' </summary>
        Private Sub Dtgv_Actuel_DragDrop(sender As Object, e As DragEventArgs) Handles Dtgv_Actuel.DragDrop
            ''1 retrieve the Rowdata from e
            Dim rowData As DataGridViewRow = e.Data.GetData(GetType(DataGridViewRow))

            ''2 check if user draged it on the gdv
            If Not rowData Is Nothing Then
                ''3 add it to the current destination datagridview
                Dtgv_Actuel.Rows.Add(rowData.Cells(0).Value, rowData.Cells(1).Value)

                ''4 coloriser les grids
                Colorier_DTGV()

                ''5 remove dragged row from source grid if MOVE is required
                If e.Effect = DragDropEffects.Move Then
                    Dtgv_Toutes.Rows.Remove(Dtgv_Toutes.SelectedRows(0))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Every drag over the list is accepted as a copy, whatever its source.
        ''' </summary>
        Private Sub Dtgv_Actuel_DragOver(sender As Object, e As DragEventArgs) Handles Dtgv_Actuel.DragOver
            ''Set the drag drop indicator effect you want
            e.Effect = DragDropEffects.Copy
        End Sub

    End Class
End Namespace
