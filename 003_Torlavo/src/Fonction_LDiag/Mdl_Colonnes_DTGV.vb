Imports System.Runtime.CompilerServices
Imports Torlavo.Fonction_Communes

Namespace Fonction_LDiag
''' <summary>
''' What the column managers of a grid (C_Gestion_Colonnes_DTGV, FrmGestion_Colonnes_DTGV,
''' Mdl_Modif_Colonnes_Listview) call. A layout is a string of entries
''' "index¤title¤width¤visible§" (separerchaine_champ, separerchaine_2), one per column shown, in order; an
''' empty width is the column's present width, an empty visible means shown. The label table
''' (_Libellés_data_Table, column ID_LD_Libelles) lists the grid's columns (their Index) of the layout applied.
''' </summary>
Friend Module Mdl_Colonnes_DTGV

    Friend ReadOnly separerchaine_champ As String = "¤"
    Friend ReadOnly separerchaine_2 As String = "§"

    Friend ReadOnly _Libellés_data_Table As DataTable = Nouvelle_table_libelles()
    ''' <summary>The grid whose layout was applied last (Lire_Info_Liste_Colonnes reads it back).</summary>
    Private _DTGV_Libelles As DataGridView

    Private Function Nouvelle_table_libelles() As DataTable
        Dim table As New DataTable("Libelles")
        table.Columns.Add("ID_LD_Libelles", GetType(String))
        Return table
    End Function

    ''' <summary>The entries of a layout string, keyed by index (entries without an index are skipped).</summary>
    <Extension> Friend Function GetInfoColCollectionInfo(ByVal _Chaine As String) As Dictionary(Of String, C_Info_liste_colonnes)
        Dim liste As New Dictionary(Of String, C_Info_liste_colonnes)
        If _Chaine Is Nothing Then Return liste
        For Each entree As String In _Chaine.Split({separerchaine_2}, StringSplitOptions.RemoveEmptyEntries)
            Dim champs() As String = entree.Split({separerchaine_champ}, StringSplitOptions.None)
            Dim index As Integer
            If Not Integer.TryParse(champs(0), index) Then Continue For
            Dim info As New C_Info_liste_colonnes With {.index = index.ToString()}
            If champs.Length > 1 Then info.titre = champs(1)
            If champs.Length > 2 Then Integer.TryParse(champs(2), info.Largeur)
            info.Visible = champs.Length < 4 OrElse champs(3) <> "0"
            liste(info.index) = info
        Next
        Return liste
    End Function

    ''' <summary>The layout string of the entries, read from their columns where they have one.</summary>
    <Extension> Friend Function Get_String_Info_Liste_Colonnes(ByVal _Liste As List(Of C_Info_liste_colonnes)) As String
        Dim chaine As New Text.StringBuilder
        For Each info As C_Info_liste_colonnes In _Liste
            If info.Colonne IsNot Nothing Then
                chaine.Append(info.Colonne.Index).Append(separerchaine_champ).Append(info.Colonne.HeaderText).Append(separerchaine_champ)
                chaine.Append(info.Colonne.Width).Append(separerchaine_champ).Append(If(info.Colonne.Visible, "1", "0"))
            Else
                chaine.Append(info.index).Append(separerchaine_champ).Append(info.titre).Append(separerchaine_champ)
                chaine.Append(If(info.Largeur > 0, info.Largeur.ToString(), "")).Append(separerchaine_champ).Append(If(info.Visible, "1", "0"))
            End If
            chaine.Append(separerchaine_2)
        Next
        Return chaine.ToString()
    End Function

    ''' <summary>
    ''' Applies the layout to the grid's columns: the columns listed take their width and visibility, the
    ''' others are hidden, the label table lists the columns listed, and the string gets their widths. An
    ''' empty layout (or one naming no column of the grid) changes nothing.
    ''' </summary>
    Friend Sub Modifier__Colonne_Liste_Colonnes_Au_Datagrid(ByVal _DTGV As DataGridView, ByRef _Liste As String)
        Dim infos As New List(Of C_Info_liste_colonnes)
        For Each info As C_Info_liste_colonnes In _Liste.GetInfoColCollectionInfo().Values
            Dim index As Integer = CInt(info.index)
            If index < _DTGV.Columns.Count Then
                info.Colonne = _DTGV.Columns(index)
                infos.Add(info)
            End If
        Next
        If infos.Count = 0 Then Exit Sub

        _DTGV_Libelles = _DTGV
        _Libellés_data_Table.Rows.Clear()
        For Each col As DataGridViewColumn In _DTGV.Columns
            If Not infos.Exists(Function(i) i.Colonne Is col) Then col.Visible = False
        Next
        For Each info As C_Info_liste_colonnes In infos
            If info.Largeur > 0 Then info.Colonne.Width = info.Largeur
            info.Colonne.Visible = info.Visible
            _Libellés_data_Table.Rows.Add(info.index)
        Next
        _Liste = infos.Get_String_Info_Liste_Colonnes()
    End Sub

    ''' <summary>The layout of the grid applied last, as it stands now ("" before any).</summary>
    Friend Function Lire_Info_Liste_Colonnes() As String
        If _DTGV_Libelles Is Nothing Then Return ""
        Return C_Gestion_Colonnes_DTGV.Creer_Liste_Largeur_Colonne_fn(_DTGV_Libelles, New List(Of String)).Values.ToList.Get_String_Info_Liste_Colonnes()
    End Function

    ''' <summary>
    ''' The conversion of a layout of the older two-column format, run without a window or a message: it
    ''' does nothing, so such a layout is left as it is.
    ''' </summary>
    Friend Sub Données_Utilis_Lancer(ByVal _Etape As Integer)
    End Sub

    Friend Sub Donnees_Chargement_Modif_Tri(ByVal _Silencieux As Boolean, ByVal _Sans_message As Boolean)
    End Sub

    ''' <summary>The look of the column windows' grids: whole rows selected, no row headers.</summary>
    <Extension> Friend Sub GridFormatting(ByVal _DTGV As DataGridView)
        _DTGV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _DTGV.RowHeadersVisible = False
        _DTGV.AllowUserToResizeRows = False
    End Sub

    ''' <summary>Rows alternately white and light grey.</summary>
    <Extension> Friend Sub Colorize_DataGridView(ByVal _DTGV As DataGridView)
        For Each row As DataGridViewRow In _DTGV.Rows
            row.DefaultCellStyle.BackColor = If(row.Index Mod 2 = 0, Color.White, Color.Gainsboro)
        Next
    End Sub

    ''' <summary>The index of the first row one of whose cells shows the text, or -1.</summary>
    <Extension> Friend Function CellFromText(ByVal _DTGV As DataGridView, ByVal _Texte As String) As Integer
        For Each row As DataGridViewRow In _DTGV.Rows
            For Each cell As DataGridViewCell In row.Cells
                If cell.Value IsNot Nothing AndAlso cell.Value.ToString() = _Texte Then Return row.Index
            Next
        Next
        Return -1
    End Function

    ''' <summary>The language of the windows of the column managers.</summary>
    Friend ReadOnly Property Langue_logiciel As C_Langues_Logiciel.C_Langue_Logiciel
        Get
            Return C_Langues_Logiciel.Langue_Programme
        End Get
    End Property

    ' Their texts: only the program's French (the texts their names and the designer give).
    <Extension> Friend Function Txt_0109_Titre(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Titre"
    End Function
    <Extension> Friend Function Txt_0026_Enregistrer(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Enregistrer"
    End Function
    <Extension> Friend Function Txt_0052_Supprimer(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Supprimer"
    End Function
    <Extension> Friend Function Txt_0082_Label(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Liste des colonnes affichées actuellement en ordre chronologique"
    End Function
    <Extension> Friend Function Txt_0081_Label(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Toutes les colonnes disponibles"
    End Function
    <Extension> Friend Function Txt_0051_Deuxpoints(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return " :"
    End Function
    <Extension> Friend Function Txt_0114_Tips_Enregistrer(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Enregistrer les modifications"
    End Function
    <Extension> Friend Function Txt_0115_Tips_Supprimer(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Supprimer la sélection"
    End Function
    <Extension> Friend Function Txt_0256_Tips_Restaurer_les_colonnes_par_defaut(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Restaurer les colonnes par défaut"
    End Function
    <Extension> Friend Function Txt_0257_Tips_Visualiser_les_colonnes_actuellement_visibles(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return "Visualiser les colonnes actuellement visibles"
    End Function
End Module

''' <summary>The grids of the program whose columns the column window manages (the list of dossiers shown).</summary>
Friend Class DTGV_Utilise
    Friend Shared Dtg_listing As DataGridView
End Class
End Namespace

Namespace Fonctions_Dossier_Ressources
''' <summary>The buttons' image list of the windows: 16 blank placeholders.</summary>
Friend Class RessourcesFormes
    Friend Shared ReadOnly ImageListBoutons16x16 As ImageList = Images_vides()

    Private Shared Function Images_vides() As ImageList
        Dim liste As New ImageList With {.ImageSize = New Size(16, 16)}
        For i As Integer = 1 To 16
            liste.Images.Add(New Bitmap(16, 16))
        Next
        Return liste
    End Function
End Class
End Namespace
