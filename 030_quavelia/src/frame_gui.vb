' Lists the entries of documents in a ListView, one row each, with a size read from disk for each
' file, and lets the user sort by clicking headers and open a file by double-clicking a row. The
' background worker's DoWork hands the rebuild to the UI thread through Invoke, since the ListView
' may only be changed on the thread that created it. Selecting a row stores its hidden path column
' in dossier_selectionne, which the double-click handler then reads. Column clicks mark the header
' with "> " or "< " and install a ListViewComparer.
Option Explicit On
Imports System.ComponentModel

Public Class frame_gui

    ''' <summary>
    ''' Parameterless delegate type that lets the list rebuild be passed to Control.Invoke.
    ''' </summary>
    Public Delegate Sub Stats()
    ''' <summary>
    ''' Rebuilds every row from scratch and replaces the whole ListView content. Any exception is
    ''' shown in a message box instead of being propagated.
    ''' </summary>
    Public Sub actualisation_de_la_liste()
        Try
            Dim i As Integer = 0
            Dim ListViewItem(10000) As ListViewItem
            Dim chemin As String = ""
            Dim doc_name As String = ""
            Dim doc_state As String = ""
            Dim doc_taille_des_donnees As Integer
            Dim doc_taille As String = ""
            Dim doc_datemaj As String = ""
            For Each kvp In documents
                ' Value(1) is used as the file path for the size and kept as the hidden fifth
                ' sub-item, while Value(5), Value(6) and Value(7) fill the visible columns.
                doc_name = kvp.Value(1)
                chemin = kvp.Value(5)
                doc_datemaj = kvp.value(7)
                doc_state = kvp.Value(6)

                Dim info As New System.IO.FileInfo(doc_name)

                doc_taille_des_donnees = info.Length

                ' Sizes under 1024 are shown in o and sizes under 1048576 in rounded Ko; larger
                ' sizes are shown in Mo with one decimal. For example, 2048 gives "2 Ko" and
                ' 1572864 gives 1.5 Mo.
                doc_taille = IIf(doc_taille_des_donnees < 1048576, IIf(doc_taille_des_donnees < 1024, Math.Round(doc_taille_des_donnees, 0) & " o", Math.Round(doc_taille_des_donnees / 1024, 0) & " Ko"), Math.Round(doc_taille_des_donnees / 1024 / 1024, 1) & " Mo")

                ' Visible cells are padded with spaces, but the path in sub-item 4 is not, so it
                ' can be used directly as a file name later.
                ListViewItem(i) = New ListViewItem(New String() {" " + chemin + " ", " " + doc_state + " ", " " + doc_taille + " ", " " + doc_datemaj + " ", doc_name})
                ListViewItem(i).ImageKey = IIf(doc_state = document_ouvert, "enattente", IIf(doc_state = document_envoye, "ok", document_erreur))
                i += 1

            Next
            ' Shrinks the buffer to the number of rows actually filled, so that AddRange receives
            ' no Nothing entries.
            Array.Resize(ListViewItem, i)
            ListView1.SmallImageList = ImageList1
            ListView1.Items.Clear()
            ListView1.Items.AddRange(ListViewItem)
            ' A width of -1 sizes a column to its longest item, and -2 sizes it to its header,
            ' which is the only sensible width when the list is empty.
            ListView1.Columns(0).Width = IIf(ListViewItem.Length > 0, -1, -2)
            ListView1.Columns(1).Width = IIf(ListViewItem.Length > 0, -1, -2)
            ListView1.Columns(2).Width = IIf(ListViewItem.Length > 0, -1, -2)
            ListView1.Columns(3).Width = IIf(ListViewItem.Length > 0, -1, -2)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub BackgroundWorker_actualiser_liste_dowork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker_actualiser_liste.DoWork
        Dim st As New Stats(AddressOf actualisation_de_la_liste)
        ' Invoke blocks until the rebuild has finished on the UI thread.
        Me.Invoke(st)
        If BackgroundWorker_actualiser_liste.IsBusy Then
            BackgroundWorker_actualiser_liste.CancelAsync()
        End If
    End Sub

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim index As ListView.SelectedListViewItemCollection = DirectCast(sender, ListView).SelectedItems
        If index.Count > 0 Then
            ' Sub-item 4 holds the file path that the double-click handler opens.
            dossier_selectionne = index(0).SubItems(4).Text
            ToolTip1.SetToolTip(ListView1, "Un double-clique sur une ligne ouvrira le fichier en cours d'édition")
        End If
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' A file is opened only when a row has been selected and its file still exists on disk.
        If (dossier_selectionne <> "") And (System.IO.File.Exists(dossier_selectionne) = True) Then
            frame_telechargement.ProcessStart(dossier_selectionne, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Header of the column currently sorted on; its text carries the direction prefix.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        Dim new_sorting_column As ColumnHeader = ListView1.Columns(e.Column)
        Dim sort_order As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            sort_order = SortOrder.Ascending
        Else
            ' A second click on the same column flips the direction: "> X" becomes descending. Any
            ' other column starts ascending.
            If new_sorting_column.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                sort_order = SortOrder.Ascending
            End If
            ' Strips the two-character prefix from the previous header before the new header is
            ' labelled, so prefixes never stack up.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If
        m_SortingColumn = new_sorting_column
        If sort_order = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If
        ' Each click installs a new comparer, because the column and direction are fixed inside
        ' it.
        ListView1.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)
        ListView1.Sort()
    End Sub

End Class
