' Lets the user choose and order the columns shown elsewhere, using two grids: Dtgv_Actuel holds
' the chosen columns and Dtgv_Toutes the others. The constructor keeps the caller's dictionary, so
' saving writes the selection state straight back into the caller's entries. The arrow buttons
' move the highlighted row of Dtgv_Actuel one step, and Creer_Chaine turns that grid's row order
' into a text string. The erase button empties that string and closes the form, while the save
' button updates the dictionary and then closes.
Imports System.Windows.Forms


Namespace Fonction_MiveZo
Partial Class FrameParam_Liste_Colonnes
    ''' <summary>
    ''' Created at the end of Load; later resizes call DoSize on it.
    ''' </summary>
    Dim cs As Control_Vblend.C_Sizer
    ''' <summary>
    ''' Stays False until the first Resize event that has a sender; that event only sets the flag
    ''' and does not resize anything.
    ''' </summary>
    Private _formloaded As Boolean
    Dim tableau_champ_colonnes() As String
    ''' <summary>
    ''' Built by Creer_Chaine and emptied by the erase button.
    ''' </summary>
    Private _chine_a_retourner As String
    Public liste_des_colonnes_a_modifier As String
    ''' <summary>
    ''' Keyed by the value in cell 0 of each grid row; Btn_enregistrer sets Selectionne on its
    ''' entries.
    ''' </summary>
    Public liste_complete As Dictionary(Of String, Fonction_Communes.C_Info_liste_colonnes)

    Public Sub New(_liste_complete As Dictionary(Of String, Fonction_Communes.C_Info_liste_colonnes))
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        liste_complete = _liste_complete
    End Sub
    Public Sub Traduction(_Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
        With _Langue
            Me.Btn_enregistrer.Text = .Item("Btn_enregistrer")
            Me.Btn_effacer.Text = .Item("Btn_effacer")
        End With
    End Sub

    Private Sub Frm_Liste_Colonnes_Load(sender As Object, e As EventArgs) Handles Me.Load


        Chargement_Grid_Colonnes()

        Colorier_DTGV()

        Me.Dtgv_Actuel.CellBorderStyle = DataGridViewCellBorderStyle.None
        Me.Dtgv_Actuel.BorderStyle = BorderStyle.None
        Me.Dtgv_Toutes.CellBorderStyle = DataGridViewCellBorderStyle.None
        Me.Dtgv_Toutes.BorderStyle = BorderStyle.None

        cs = New Control_Vblend.C_Sizer(Me, True)
    End Sub
    Private Sub Frm_Liste_Colonnes_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If _formloaded Then
            cs.DoSize()
            Dim newSize As System.Drawing.Size
            ' redimensionnement des datagridview
            ' uniquement la hauteur
            With Me
                ' Only the height follows the form: the width is kept, and 85 pixels are left for
                ' the rest of the layout, so a 600-pixel-high form gives grids 515 pixels high.
                newSize = New System.Drawing.Size(Me.Dtgv_Actuel.Width, .Height - 85)
            End With
            Me.Dtgv_Actuel.Size = newSize
            ' Both grids get Dtgv_Actuel's width.
            Me.Dtgv_Toutes.Size = newSize
        Else
            _formloaded = (Not (sender Is Nothing))
        End If
    End Sub
    Private Sub Chargement_Grid_Colonnes()

    End Sub


    ''' <summary>
    '''         Cette procedure colorie les lignes de choix en fonction de la largeur associee
    '''         Idee non applique pour l'instant
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Colorier_DTGV()

    End Sub

    ''' <summary>
    ''' Joins each row of Dtgv_Actuel in grid order as cell 1, "~", then cell 2 rounded to an
    ''' integer, then ";"; rows "Nom"/120.4 and "Prix"/80 give "Nom~120;Prix~80;", and an empty grid
    ''' gives "".
    ''' </summary>
    Friend Sub Creer_Chaine()
        Dim _ligne As DataGridViewRow
        Dim i As Integer

        _chine_a_retourner = ""
        While i < Me.Dtgv_Actuel.Rows.Count
            _ligne = Me.Dtgv_Actuel.Rows(i)
            ' CInt rounds half to even, so a width of 80.5 becomes 80.
            _chine_a_retourner = _chine_a_retourner & _ligne.Cells(1).Value & "~" & CStr(CInt(_ligne.Cells(2).Value)) & ";"
            i = i + 1
        End While
    End Sub


    Private Sub Btn_fleche_haut_Click(sender As Object, e As EventArgs) Handles Btn_fleche_haut.Click
        Monte_Ligne_dans_DTGV(Me.Dtgv_Actuel)
        Colorier_DTGV()
    End Sub

    Private Sub Btn_fleche_bas_Click(sender As Object, e As EventArgs) Handles Btn_fleche_bas.Click
        Descend_Ligne_dans_DTGV(Me.Dtgv_Actuel)
        Colorier_DTGV()
    End Sub

    Private Sub Btn_effacer_Click(sender As Object, e As EventArgs) Handles Btn_effacer.Click
        _chine_a_retourner = ""
        Me.Close()
    End Sub

    ''' <summary>
    '''         Le click enregistrer enregistre l'etat de selection de chaque colonne
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Btn_enregistrer_Click(sender As Object, e As EventArgs) Handles Btn_enregistrer.Click
        ' Every row of Dtgv_Toutes is cleared first, and then the rows of Dtgv_Actuel are marked,
        ' so a key in both grids ends up selected; a cell-0 value that is not a key raises
        ' KeyNotFoundException.
        For Each _ligne As DataGridViewRow In Me.Dtgv_Toutes.Rows
            liste_complete(_ligne.Cells(0).Value).Selectionne = Fonction_Communes.enum_Etat_selection.Non_selectionne
        Next
        For Each _ligne As DataGridViewRow In Me.Dtgv_Actuel.Rows
            liste_complete(_ligne.Cells(0).Value).Selectionne = Fonction_Communes.enum_Etat_selection.Selectionne
        Next


        Me.Close()
    End Sub

    ''' <summary>
    '''         Cette procedure monte d'une ligne dans le DTGV designe en entree
    ''' </summary>
    ''' <param name="DTGV"></param>
    ''' <remarks></remarks>
    Friend Sub Monte_Ligne_dans_DTGV(DTGV As DataGridView)
        Dim _ligne_selectionne As DataGridViewRow
        Dim _ligne As DataGridViewRow

        _ligne_selectionne = Nothing
        ' Only the first highlighted row counts, even if several rows are selected.
        For Each _ligne In DTGV.Rows
            If _ligne.Selected Then
                _ligne_selectionne = _ligne
                Exit For
            End If
        Next

        If Not _ligne_selectionne Is Nothing Then
            If _ligne_selectionne.Index > 0 Then
                _ligne = DTGV.Rows(_ligne_selectionne.Index - 1)


                ' The row above moves below the selected one, which keeps its highlight.
                DTGV.Rows.Remove(_ligne)
                ' With the selected row at index 3, removing row 2 moves it to index 2, so
                ' inserting at 3 places the old row 2 just below it.
                DTGV.Rows.Insert(_ligne_selectionne.Index + 1, _ligne)

            End If
        Else
            ' A Windows Forms grid keeps a highlighted row when it has rows, so this message
            ' mostly appears when the grid is empty.
            MsgBox("Il faut selectionner une ligne!")
        End If
    End Sub

    ''' <summary>
    '''         Cette procedure descend d'une ligne dans le DTGV designe en entree
    ''' </summary>
    ''' <param name="DTGV"></param>
    ''' <remarks></remarks>
    Friend Sub Descend_Ligne_dans_DTGV(DTGV As DataGridView)
        Dim _ligne_selectionne As DataGridViewRow
        Dim _ligne As DataGridViewRow

        _ligne_selectionne = Nothing
        For Each _ligne In DTGV.Rows
            If _ligne.Selected Then
                _ligne_selectionne = _ligne
                Exit For
            End If
        Next

        If Not _ligne_selectionne Is Nothing Then
            ' Does nothing when the selected row is already last.
            If _ligne_selectionne.Index < DTGV.Rows.Count - 1 Then
                _ligne = DTGV.Rows(_ligne_selectionne.Index + 1)

                ' The row below moves above the selected one, which keeps its highlight.
                DTGV.Rows.Remove(_ligne)
                ' With the selected row at index 3, removing row 4 leaves it at 3, and inserting
                ' at 3 moves it down to 4.
                DTGV.Rows.Insert(_ligne_selectionne.Index, _ligne)
            End If
        Else
            MsgBox("Il faut selectionner une ligne!")
        End If
    End Sub

    Private Sub Dtgv_Toutes_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub Dtgv_Actuel_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dtgv_Actuel.CellDoubleClick

    End Sub

    Private Sub Dtgv_Actuel_DragDrop(sender As Object, e As DragEventArgs) Handles Dtgv_Actuel.DragDrop

    End Sub

    Private Sub Dtgv_Actuel_DragOver(sender As Object, e As DragEventArgs) Handles Dtgv_Actuel.DragOver

    End Sub


End Class
End Namespace
