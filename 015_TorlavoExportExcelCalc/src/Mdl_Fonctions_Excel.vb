Imports System.Collections.Generic
Imports System.Data
Imports GemBox.Spreadsheet
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports Torlavo.Fonction_Communes

Public Module Mdl_Fonctions_Excel

    Private _rx1 As Regex = Nothing
    Private _rxInteger As Regex = Nothing
    Private _rxInteger2 As Regex = Nothing
    Private _rxCellule1 As Regex = Nothing
    Private _rxCellule2 As Regex = Nothing
    Private _rxColonne1 As Regex = Nothing
    Private _rxColonne2 As Regex = Nothing
    Private _rxToutesLesLignes As Regex = Nothing

    ''' <summary>
    ''' Charge un fichier excel dans un datatable C#
    ''' </summary>
    ''' <remarks>Si le type et "" le type du fichier sera "xls" </remarks>
    Public Function Charger_fichier_Excel _
     (ByVal Repertoire As String, _
      ByVal type_fichier As String, ByVal feuille_a_prendre_base1 As Integer, _
      ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean) As DataTable

        On Error GoTo Gestion_erreur

        If Not C__Run_Clef_TORLAVO_fonctions_test() Then
            ' Nothing is returned when the check fails. An empty table is returned when no file is
            ' chosen, so callers can tell these cases apart.
            Return Nothing
        End If

        Dim fichier_a_charger_dt As New DataTable() 'Datatable retournée par la fonction

        Dim rep As String = Repertoire
        Creer_dossier(rep)
        Dim mdp As String = ""
        Dim fichier_a_consulter As String = ""

        ' An empty type falls back to the default spreadsheet type given by C_Extension.
        If type_fichier = "" Then 'on prends le type par defaut
            type_fichier = C_Extension.Type_Fichier_Excel_OOO()
        End If
        fichier_a_consulter = Chargement_Sauvegarde_txt.Selectionner_fichier_pour_charger(Repertoire, type_fichier, False)
        If fichier_a_consulter = "" Then
            Return fichier_a_charger_dt
        End If

        mdp = fichier_a_consulter

        Dim dt As DataTable = Charger_fichier_Excel_tr(mdp, feuille_a_prendre_base1, ligne_de_demarrage_base1, is_1er_ligne_titre)

        Return dt

Gestion_erreur:
        If _
         Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        ' Resume Next continues with the statement after the one that failed. A failure therefore
        ' skips only that statement, and the function may still return a partial or empty result.
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 

    End Function

    ''' <remarks> cette procedure, prends les nom de colonnes qui se trouve dans la 1er ligne, et les ajoutes en tant que noms de colonnes</remarks>
    Private Sub Traiter_colonnes_DT_From_Excel(ByRef fichier_a_charger_dt As DataTable, ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean)

        On Error GoTo Gestion_erreur

        Dim noms_colonnes_excel As New List(Of String)
        Dim colonnes_a_effacer As New List(Of DataColumn)

        Dim ic As Integer

        For ic = 0 To fichier_a_charger_dt.Columns.Count - 1
            ' All columns get placeholder names first. A header text can then never collide with a
            ' name the table already had, and any later rename to a header string is checked only
            ' against these placeholders and headers taken earlier.
            fichier_a_charger_dt.Columns(ic).ColumnName = "XLS_Imp" + (ic + 1).ToString()
        Next

        'on regarde si 1 colonnes n'existe pas dans la table en tant que nom
        For ic = 0 To fichier_a_charger_dt.Columns.Count - 1
            Dim nom_col As String = ""


            Dim nom_col_excel As String = "" 'on extrait le nom des colonnes excel
            ' Column names always come from the first row of the sheet, even when
            ' is_1er_ligne_titre is False. In that case the row itself is kept unless the start
            ' row removes it.
            nom_col_excel = Filtre_string_Nothing(fichier_a_charger_dt.Rows(0).Item(ic))


            If noms_colonnes_excel.Contains(nom_col_excel) Then
                nom_col_excel = ""
            End If

            ' A header is rejected if it equals the current name of any column. That includes
            ' columns further right that still carry their XLS_Imp placeholder, so a header cell
            ' reading "XLS_Imp3" is rejected too.
            For ic2 As Integer = 0 To fichier_a_charger_dt.Columns.Count - 1

                If fichier_a_charger_dt.Columns(ic2).ColumnName = nom_col_excel Then
                    nom_col_excel = ""
                End If

            Next

            ' Empty headers and duplicate headers both end here. The column is named "C" plus its
            ' 1-based position, for example "C7" for the seventh, and it is queued for removal.
            If nom_col_excel = "" Then
                nom_col = "C" & (ic + 1).ToString()
                'on ajoute la colonne à la liste des colonnes à supprimer
                colonnes_a_effacer.Add(fichier_a_charger_dt.Columns(ic))
            Else
                nom_col = nom_col_excel
            End If

            fichier_a_charger_dt.Columns(ic).ColumnName = nom_col
            noms_colonnes_excel.Add(nom_col)

        Next

        'si la ligne 1 est une ligne de titre, alors on efface les colonnes qui contenaient les titres
        ' dans le cas ou la ligne 1 ne contient pas les noms 
        '  des colonnes, alors on doit supprimer l'ensemble des lignes
        ' contenu dans colonnes effacer
        If is_1er_ligne_titre Then
            ' With a title row, every column that had no unique, non-empty header is dropped. The
            ' loaded table always has at least 100 columns, so this also clears the unused blank
            ' columns on the right.
            For ic = 0 To colonnes_a_effacer.Count - 1
                fichier_a_charger_dt.Columns.Remove(colonnes_a_effacer(ic))
            Next
        End If

        '*************

        'on efface les premieres lignes du datatable
        '***** avec ligne_de_demarrage_base1 et 
        '****** is_1er_ligne_titre
        If ligne_de_demarrage_base1 > 1 Then
            ' Each Delete targets Rows(0) again. These rows are still in the Added state, so
            ' Delete removes them from the collection at once and the next row moves up to index
            ' 0. A start row of 3 runs the loop twice and removes the first two rows. The title
            ' row is among them, so is_1er_ligne_titre is not checked on this path.
            For ic = 0 To ligne_de_demarrage_base1 - 2
                Dim ligne As DataRow = fichier_a_charger_dt.Rows(0)
                ligne.Delete()
            Next
        Else
            If is_1er_ligne_titre Then
                Dim ligne As DataRow = fichier_a_charger_dt.Rows(0)
                ligne.Delete()
            End If
        End If

        Exit Sub

Gestion_erreur:
        If _
         Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 

    End Sub

    ''' <remarks>utlise une dll gembox pour charger les fichiers excel</remarks>
    Public Function Charger_fichier_Excel_tr_DS _
     (ByVal fichier_a_charger As String, ByVal feuille_a_prendre_base1 As Integer, _
      ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean) As DataSet

        On Error GoTo Gestion_erreur

        If Not C__Run_Clef_TORLAVO_fonctions_test() Then
            Return Nothing
        End If

        Dim datasetexcel As New DataSet
        If FO_FileExists(fichier_a_charger) Then


            datasetexcel = Charger_fichier_Excel_tr_Spreadsheet(fichier_a_charger, feuille_a_prendre_base1, _
                                                             ligne_de_demarrage_base1, is_1er_ligne_titre)

            '****le fichier n'a pas été chargé, le cas peut se produire si le 
            'fichier utilisé est en xlsx au lieu de xls
            If datasetexcel.Tables.Count = 0 Then
                ' The retry copies below write into this folder, so it must exist before
                ' FO_FileCopy is called.
                Creer_dossier(Ref_Variables_programme.Repertoire_Programme_Diag & "temporaires\")
            End If
            ' When nothing was loaded, the file is copied into the temporaires folder under the
            ' other extension and loaded again. Only the name changes, not the content. For
            ' example, rapport.xlsx is retried as temporaires\rapport.xls. ExcelFile.Load chooses
            ' the format from the extension.
            If datasetexcel.Tables.Count = 0 And _
              Selectionner_fichier_extension(fichier_a_charger).ToLower() = "xlsx" Then

                Dim fichier_xls As String = Ref_Variables_programme.Repertoire_Programme_Diag & "temporaires\" & Selectionner_fichier_nom_sans_extension(fichier_a_charger) & ".xls"
                FO_FileCopy(fichier_a_charger, fichier_xls)

                datasetexcel = Charger_fichier_Excel_tr_Spreadsheet(fichier_xls, feuille_a_prendre_base1, ligne_de_demarrage_base1, is_1er_ligne_titre)

            ElseIf datasetexcel.Tables.Count = 0 And Selectionner_fichier_extension(fichier_a_charger).ToLower() = "xls" Then
                Dim fichier_xlsx As String = Ref_Variables_programme.Repertoire_Programme_Diag & "temporaires\" & Selectionner_fichier_nom_sans_extension(fichier_a_charger) & ".xlsx"
                FO_FileCopy(fichier_a_charger, fichier_xlsx)
                datasetexcel = Charger_fichier_Excel_tr_Spreadsheet(fichier_xlsx, feuille_a_prendre_base1, ligne_de_demarrage_base1, is_1er_ligne_titre)

            End If

        End If

        Return datasetexcel

Gestion_erreur:
        If _
         Message_erreur(" -> Erreur: " & Err.Description, Nothing, -1) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 

    End Function

    Private Function Charger_fichier_Excel_tr_Spreadsheet _
     (ByVal fichier_a_charger As String, ByVal feuille_a_prendre_base1 As Integer, _
      ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean) As DataSet

        On Error GoTo Gestion_erreur

        Dim datasetexcel As New DataSet

        If FO_FileExists(fichier_a_charger) Then
            SpreadsheetInfo.SetLicense("GEMBOX-LICENSE-KEY")


            Dim excelFile As ExcelFile = ExcelFile.Load(fichier_a_charger)

            Dim num_onglets_a_charger As New List(Of Integer)
            'si on a choisie une feuille seule on effectue le test pour l'inclure dans la liste des feuilles à importer
            If feuille_a_prendre_base1 <= 0 Then
                ' A sheet number of zero or less loads every sheet. A positive number loads only
                ' that sheet, converted to a 0-based index.
                For ic As Integer = 0 To excelFile.Worksheets.Count - 1
                    num_onglets_a_charger.Add(ic)
                Next
            Else
                num_onglets_a_charger.Add(feuille_a_prendre_base1 - 1)
            End If

            For ic As Integer = 0 To num_onglets_a_charger.Count - 1
                Dim excelSheet As ExcelWorksheet = excelFile.Worksheets(num_onglets_a_charger(ic))
                Dim str_debug As String = "worksheets -> "

                str_debug = str_debug & "Colonnes : " & excelSheet.Columns.Count & "; "
                str_debug = str_debug & "Lignes : " & excelSheet.Rows.Count & "; "

                ' Columns read are clamped between 100 and 500. A 12-column sheet reads 100, an
                ' 800-column sheet reads 500, and a negative count reads 500. ColumnHeaders is
                ' False and StartRow is 0, so the header row arrives as data row 0 for
                ' Traiter_colonnes_DT_From_Excel.
                Dim dt As DataTable = excelSheet.CreateDataTable( _
                 New CreateDataTableOptions With {.ColumnHeaders = False, .StartRow = 0, _
                   .NumberOfColumns = Math.Min(Math.Max(100, If(excelSheet.Columns.Count < 0, 500, excelSheet.Columns.Count)), 500), .NumberOfRows = excelSheet.Rows.Count, .Resolution = CType(2, ColumnTypeResolution)})

                If dt Is Nothing Then
                    Continue For
                End If

                '*********
                Traiter_colonnes_DT_From_Excel(dt, ligne_de_demarrage_base1, is_1er_ligne_titre)

                str_debug = str_debug & "dt -> "
                str_debug = str_debug & "Colonnes : " & dt.Columns.Count & "; "
                str_debug = str_debug & "Lignes : " & dt.Rows.Count
                ' Column and row counts, before and after processing, are reported through
                ' Message_erreur.
                Message_erreur(str_debug, Nothing, -1)


                datasetexcel.Tables.Add(dt)

            Next

        End If

        Return datasetexcel

Gestion_erreur:
        If _
         Message_erreur(" -> Erreur: " & Err.Description, Nothing, -1) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 

    End Function

    Public Function Charger_fichier_Excel_tr _
    (ByVal fichier_a_charger As String, ByVal feuille_a_prendre_base1 As Integer, _
     ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean) As DataTable

        On Error GoTo Gestion_erreur

        If Not C__Run_Clef_TORLAVO_fonctions_test() Then
            Return Nothing
        End If

        Dim dt As DataTable = Nothing

        If FO_FileExists(fichier_a_charger) Then


            Dim dtset As DataSet = Charger_fichier_Excel_tr_DS(fichier_a_charger, feuille_a_prendre_base1, _
                                                               ligne_de_demarrage_base1, is_1er_ligne_titre)

            '****le fichier n'a pas été chargé, le cas peut se produire si le 
            'fichier utilisé est en xlsx
            If dtset.Tables.Count = 0 Then
                ' A file that loads no sheet gives Nothing, not an empty table.
                Return Nothing
            End If

            ' Only the first loaded sheet is returned, even when every sheet was requested.
            dt = dtset.Tables(0)

            If dt Is Nothing Then
                Return Nothing
            End If

        End If

        Return dt

Gestion_erreur:
        If _
         Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 

    End Function

    Public Function Sauver_fichier_Excel _
     (ByVal Repertoire As String, ByVal contenu_fichier As DataSet, _
      ByVal type_fichier As String, ByVal Inserer_ColumnHeaders As Boolean, _
      ByVal _nom_fichier As String, ByVal _Operation_Apres_export As Type_Operation_Apres_export) As String

        On Error GoTo Gestion_erreur

        If Not C__Run_Clef_TORLAVO_fonctions_test() Then
            Return Nothing
        End If

        Dim rep As String = Repertoire
        Dim resu As String = ""
        Dim mdp As String = ""
        Creer_dossier(rep)

        If type_fichier = "" Then 'on prends le type par defaut
            type_fichier = C_Extension.Type_Fichier_Excel()
        End If
        mdp = Chargement_Sauvegarde_txt.Selectionner_fichier_pour_sauvegarder(Repertoire, type_fichier, False, _nom_fichier)
        If mdp = "" Then
            Return ""
        End If

        Sauver_fichier_Excel_tr(mdp, contenu_fichier, Inserer_ColumnHeaders, _Operation_Apres_export)

        resu = mdp

        Return resu

Gestion_erreur:
        If _
         Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 

    End Function


    Public Sub Sauver_fichier_Excel_tr _
     (ByVal _chemin_fichier As String, ByVal contenu_fichier As DataSet, _
      ByVal Inserer_ColumnHeaders As Boolean, ByVal _Operation_Apres_export As Type_Operation_Apres_export,
      Optional ByVal columnConfigs As Dictionary(Of String, ExcelColumnConfig) = Nothing)

        On Error GoTo Gestion_erreur

        If Not C__Run_Clef_TORLAVO_fonctions_test() Then
            Return
        End If

        Dim rep As String = Selectionner_repertoire_d_un_fichier(_chemin_fichier)

        Creer_dossier(rep)

        ' Any existing file is deleted before the workbook is built, so the target is replaced,
        ' never merged.
        If FO_FileExists(_chemin_fichier) Then
            Supprimer_delete_fichier(_chemin_fichier)
        End If

        SpreadsheetInfo.SetLicense("GEMBOX-LICENSE-KEY")

        Dim excelFile As New ExcelFile

        For ic2 As Integer = 0 To contenu_fichier.Tables.Count - 1
            Dim dt As DataTable = contenu_fichier.Tables(ic2)
            Dim nom_table As String = dt.TableName

            If nom_table = "" Then
                ' Tables without a name are named by their 1-based position, for example "Page 2".
                nom_table = String.Format("Page {0}", ic2 + 1)
            End If

            'on verifie si le nom de la feuille fait plus de 31 caractères, si c'est le cas on réduit le nom
            If nom_table.Length > 30 Then
                ' The sheet name is cut to 30 characters. Excel rejects sheet names longer than
                ' 31.
                nom_table = substring_left(nom_table, 30, " ")
            End If

            Dim excelSheet As ExcelWorksheet = excelFile.Worksheets.Add(nom_table)
            excelSheet.InsertDataTable(dt, New InsertDataTableOptions With {.ColumnHeaders = Inserer_ColumnHeaders, .StartRow = 0})

            If columnConfigs IsNot Nothing Then
                ' When headers are inserted they take sheet row 0, so data row r is written to
                ' sheet row r + 1.
                Dim startRow = If(Inserer_ColumnHeaders, 1, 0)

                For row As Integer = 0 To dt.Rows.Count - 1
                    For col As Integer = 0 To dt.Columns.Count - 1
                        Dim colName = dt.Columns(col).ColumnName
                        Dim valeur = dt.Rows(row)(col).ToString()
                        Dim excelCell = excelSheet.Columns(col).Cells(startRow + row)
                        ' Every column is auto-fitted once for each cell it contains. Image and
                        ' colour columns are then given a fixed width below, which overrides the
                        ' fit.
                        excelSheet.Columns(col).AutoFit()


                        If columnConfigs.ContainsKey(colName) Then
                            Dim config = columnConfigs(colName)

                            Select Case config.Type
                                Case ExcelColumnConfig.ColumnType.Image
                                    ' One cell can list several picture files separated by "|".
                                    ' Paths that do not exist on disk are skipped.
                                    Dim paths = valeur.Split("|"c)
                                    Dim imgOffset As Integer = 0

                                    For Each Path In paths
                                        Path = Path.Trim()
                                        If System.IO.File.Exists(Path) Then
                                            ' Each picture is stretched from the top-left corner
                                            ' of its own cell to the top-left corner of the cell
                                            ' diagonally below-right. imgOffset is never changed,
                                            ' so all pictures in one cell start at the same
                                            ' corner.
                                            Dim fromAnchor = New AnchorCell(excelSheet.Columns(col), excelSheet.Rows(startRow + row), imgOffset, 0)
                                            Dim toAnchor = New AnchorCell(excelSheet.Columns(col + 1), excelSheet.Rows(startRow + row + 1), 0, 0)

                                            Dim picture = excelSheet.Pictures.Add(Path, fromAnchor, toAnchor)
                                            picture.Position.Mode = CType(2, PositioningMode)

                                        End If
                                    Next

                                    ' The path text is cleared so that only the pictures show in
                                    ' the cell.
                                    excelCell.Value = String.Empty
                                    excelSheet.Columns(col).Width = 7314

                                Case ExcelColumnConfig.ColumnType.ColorByCriticite
                                    ' Without a ColorResolver the cell is still cleared, but it is
                                    ' left unfilled.
                                    If config.ColorResolver IsNot Nothing Then
                                        Dim couleur As System.Drawing.Color = config.ColorResolver(valeur)
                                        excelCell.Style.FillPattern.SetSolid(couleur)
                                    End If

                                    excelCell.Value = String.Empty
                                    excelSheet.Columns(col).Width = 7314

                            End Select
                        End If
                    Next
                Next
            End If
        Next

        excelFile.Save(_chemin_fichier)
        Console.WriteLine("Fichier sauvegardé : " & _chemin_fichier)


        If FO_FileExists(_chemin_fichier) Then

            ' In web server mode the method returns after saving, before any question or file
            ' opening.
            If Ref_Variables_programme.Ref_Logiciel.ModeServeurWeb Then
                'Mode serveur web, pas d'interface d'ouverture, la sauvegarde doit passer en silencieux
                ' pour fonctionner au moins un Message box sera afficher durant l'execution des fonctions
                Exit Sub
            End If
            ' Only Question_pour_ouvrir asks first, and only Ouvrir_directement opens the file
            ' without asking. Any other value just returns.
            If _Operation_Apres_export = Type_Operation_Apres_export.Question_pour_ouvrir Then
                If Message_information(Traduction_Question_Ouvrir_fichier_excel(), "",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    Shell_Simple_OpenExplorer_OpenURL(_chemin_fichier)
                End If
            ElseIf _Operation_Apres_export = Type_Operation_Apres_export.Ouvrir_directement Then
                Shell_Simple_OpenExplorer_OpenURL(_chemin_fichier)
            Else
                Exit Sub
            End If
        End If

        Exit Sub

Gestion_erreur:
        If _
         Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 

    End Sub

    Private Sub InitRegex()
        On Error GoTo Gestion_erreur

        _rx1 = New Regex(":", RegexOptions.Compiled)
        _rxInteger = New Regex("^\d+$", RegexOptions.Compiled)
        _rxInteger2 = New Regex("^\d+\:\d+$", RegexOptions.Compiled)
        _rxCellule1 = New Regex("^[a-zA-Z][a-zA-Z]*\d+\:[a-zA-Z][a-zA-Z]*\d+$", RegexOptions.Compiled)
        _rxCellule2 = New Regex("^[a-zA-Z][a-zA-Z]*\d+$", RegexOptions.Compiled)
        _rxColonne1 = New Regex("^[a-zA-Z][a-zA-Z]*$", RegexOptions.Compiled)
        _rxColonne2 = New Regex("^[a-zA-Z][a-zA-Z]*\:[a-zA-Z][a-zA-Z]*$", RegexOptions.Compiled)
        _rxToutesLesLignes = New Regex("^\d+\:ALL", RegexOptions.Compiled)

        Exit Sub

Gestion_erreur:
        If Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 
    End Sub

    Private Sub FormaterSelection_tr(ByRef _VariableCellRange As C_VariableCellRange _
     , ByVal style As GemBox.Spreadsheet.CellStyle)
        On Error GoTo Gestion_erreur

        ' Each target receives a whole CellStyle. When the same cells appear in several lists, a
        ' later block can replace settings made by an earlier one, so the order of the blocks
        ' below matters.
        If _VariableCellRange.V_CellRange IsNot Nothing Then
            For Each cell As GemBox.Spreadsheet.ExcelCell In _VariableCellRange.V_CellRange
                cell.Style = style
            Next
        End If

        If _VariableCellRange.V_ColumnCollection.Count > 0 Then
            For iEmp As Integer = 0 To _VariableCellRange.V_ColumnCollection.Count - 1
                _VariableCellRange.V_ColumnCollection(iEmp).Style = style
            Next
        End If

        If _VariableCellRange.V_RowCollection.Count > 0 Then
            For iEmp As Integer = 0 To _VariableCellRange.V_RowCollection.Count - 1
                _VariableCellRange.V_RowCollection(iEmp).Style = style
            Next
        End If

        Exit Sub

Gestion_erreur:
        If Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 
    End Sub

    Private Function FormaterSelection(ByVal str As String, ByRef excelSheet As ExcelWorksheet) As C_VariableCellRange
        On Error GoTo Gestion_erreur


        Dim tb() As String = Nothing
        ' Accepted selections, all 1-based: "3:7" means rows 3 to 7, "A1:C4" a cell range, "B2"
        ' one cell, "C" one column, "B:D" a column range, and "5" one row. The patterns cannot
        ' match the same text, so their order does not change the result.
        If _rxInteger2.IsMatch(str) Then
            tb = _rx1.Split(str)

            Dim result As New C_VariableCellRange

            Dim premiere_ligne As Integer = CInt(tb(0))
            Dim derniere_ligne As Integer = CInt(tb(1))

            ' A reversed range such as "7:3" adds no rows and returns an empty selection.
            For t As Integer = premiere_ligne To derniere_ligne
                result.V_RowCollection.Add(excelSheet.Rows.Item(t - 1))
            Next

            Return result
        End If
        If _rxCellule1.IsMatch(str) Then
            tb = _rx1.Split(str)

            Dim result As New C_VariableCellRange

            result.V_CellRange = excelSheet.Cells.GetSubrange(tb(0), tb(1))

            Return result
        End If
        If _rxCellule2.IsMatch(str) Then

            Dim result As New C_VariableCellRange

            result.V_CellRange = excelSheet.Cells.GetSubrange(str, str)

            Return result
        End If
        If _rxColonne1.IsMatch(str) Then
            Dim num_col As Integer = Transfomer_nom_colonne_A_Z_en_numero(str)

            Dim result As New C_VariableCellRange

            ' The column number is used as 1-based, hence the minus one.
            result.V_ColumnCollection.Add(excelSheet.Columns.Item(num_col - 1))

            Return result
        End If
        If _rxColonne2.IsMatch(str) Then
            tb = _rx1.Split(str)

            Dim result As New C_VariableCellRange

            Dim premiere_colonne As Integer = Transfomer_nom_colonne_A_Z_en_numero(tb(0))
            Dim derniere_colonne As Integer = Transfomer_nom_colonne_A_Z_en_numero(tb(1))


            For t As Integer = premiere_colonne To derniere_colonne
                result.V_ColumnCollection.Add(excelSheet.Columns.Item(t - 1))
            Next

            Return result
        End If
        If _rxInteger.IsMatch(str) Then

            Dim result As New C_VariableCellRange

            result.V_RowCollection.Add(excelSheet.Rows.Item(CInt(str) - 1))

            Return result
        End If
        ' Any other text only produces a message and returns Nothing.
        Message_erreur(" -> Erreur: Not implemented")

        Return Nothing

Gestion_erreur:
        If Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 
    End Function

    Public Sub Export_ParamTable(ByVal ParamArray paramTable() As ParamTableur)
        On Error GoTo Gestion_erreur

        If Not C__Run_Clef_TORLAVO_fonctions_test() Then
            Exit Sub
        End If

        ' The selection patterns are built once, on the first export. FormaterSelection depends on
        ' them and is only reached from here.
        If _rx1 Is Nothing Then
            InitRegex()
        End If
        Dim i_ong_ok As Integer = 1

        SpreadsheetInfo.SetLicense("GEMBOX-LICENSE-KEY")
        Dim ImageImageTrouvee As Boolean = False

        Dim excelFile As New ExcelFile

        For Each dt As DataTable In paramTable(0).DataTables
            ' paramTable(0) alone supplies the tables, the include list, the file path and
            ' HideWorkbook. The other entries only style sheets. Sheet n uses paramTable(n-1), or
            ' the last entry when there are fewer entries than sheets. With three sheets and two
            ' entries, the third sheet reuses paramTable(1).
            Dim ParamTableur As ParamTableur = Nothing
            If paramTable(0).TableIncludeList IsNot Nothing Then
                ' Excluded tables skip the rest of the loop, including the i_ong_ok increment.
                ' Sheet numbering and the choice of ParamTableur therefore count only included
                ' tables.
                If Not paramTable(0).TableIncludeList.Contains(dt.TableName) Then
                    Continue For
                End If
            End If

            '**** on déduit le paramTable qu'il faut utiliser pour la
            '****** DadaTable en cours
            If i_ong_ok - 1 < paramTable.Length Then
                ParamTableur = paramTable(i_ong_ok - 1)
            Else
                ParamTableur = paramTable(paramTable.Length - 1)
            End If

            '****
            Dim WorkDt As DataTable = dt.Copy
            Dim CleanDt As DataTable

            ' The primary key is cleared first because a column that belongs to the primary key
            ' cannot be removed from a DataTable. WorkDt is a copy, so the caller's table keeps
            ' its key and columns.
            If ParamTableur.ColumnIgnoreList IsNot Nothing Then

                '***** avoir déjà viré ColumnIgnoreList de la clef primaire dessus
                WorkDt.PrimaryKey = Nothing

                For Each colDesire As String In ParamTableur.ColumnIgnoreList
                    If WorkDt.Columns.Contains(colDesire) Then
                        WorkDt.Columns.Remove(colDesire)
                    End If
                Next
            End If

            '***** on initialise CleanDt
            CleanDt = WorkDt.Copy
            ' images_invisibles is removed only from CleanDt, so the bitmaps are not written as
            ' cell text. WorkDt keeps the column, because the picture step further down reads the
            ' bitmaps from it by row.
            If CleanDt.Columns.Contains("images_invisibles") Then
                CleanDt.Columns.Remove("images_invisibles")
            End If

            For iL As Integer = 0 To CleanDt.Rows.Count - 1
                For iC As Integer = 0 To CleanDt.Columns.Count - 1
                    If CleanDt.Rows(iL).Item(iC) Is Nothing Then
                        Continue For
                    End If
                    If TypeOf (CleanDt.Rows(iL).Item(iC)) Is System.DBNull Then
                        Continue For
                    End If
                    Dim v As String = CStr(CleanDt.Rows(iL).Item(iC))
                    ' Numeric text gets its decimal separator swapped. When the program language
                    ' is French, "3,5" becomes "3.5"; otherwise "3.5" becomes "3,5". Nothing and
                    ' DBNull cells are left as they are.
                    If Tester_champ_numerique_dbl(v, True) Then
                        If C_Langues_Logiciel.Langue_Programme = C_Langues_Logiciel.C_Langue_Logiciel.Francais Then
                            CleanDt.Rows(iL).Item(iC) = Remplacer(v, ",", ".", True)
                        Else
                            CleanDt.Rows(iL).Item(iC) = Remplacer(v, ".", ",", True)
                        End If
                    End If


                Next
            Next

            '**** on va créer une feuille pour l'exporter
            ' nous allons récupérer la feuille 
            Dim workSheet As ExcelWorksheet = Nothing
            ' Sheets are added in order as needed and named "Page n" until they are renamed below.
            If excelFile.Worksheets.Count < i_ong_ok Then
                workSheet = excelFile.Worksheets.Add("Page " & CStr(i_ong_ok))
            Else
                workSheet = excelFile.Worksheets(i_ong_ok)
            End If

            '****nous choisissons le nom de table pour la feuille de calcul de gembox
            '****** si nous avons un noms de feuille, il doit être procédent choisis
            Dim nom_table As String = dt.TableName
            ' The name comes from dt unless TableNameIsSheetName is set, in which case WorkDt is
            ' used. An empty name falls back to "Page n".
            If ParamTableur.TableNameIsSheetName Then
                nom_table = WorkDt.TableName
            End If
            If nom_table = "" Then
                nom_table = String.Format("Page {0}", i_ong_ok)
            End If
            If nom_table.Length > 30 Then
                nom_table = substring_left(nom_table, 30, " ")
            End If
            workSheet.Name = nom_table

            '****la table dans laquelle nous allons injecter les données du datatable 
            '***** doit être CleanDt
            workSheet.InsertDataTable(CleanDt, New InsertDataTableOptions With {.ColumnHeaders = Not ParamTableur.HideColumnNames, .StartRow = 0})

            '*****gestion de la largeur des colonnes excel
            For Each width_col In ParamTableur.ColumnWidthList
                Dim num_colonne As String = Extraire_parie_1_champ(width_col, ":")
                Dim width_colonne As String = Extraire_parie_2_champ(width_col, ":")
                ' Column width is given in characters and stored in 1/256 of a character width. An
                ' entry with width 12.5 stores 3200.
                workSheet.Columns(num_colonne).Width = CInt(Filtre_numerique_dbl(width_colonne) * 256)
            Next

            '**********

            'Centrer texte
            For Each strHAlignCenter In ParamTableur.HAlignCenterList
                If strHAlignCenter IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strHAlignCenter, workSheet)
                    Dim style As New CellStyle()
                    style.HorizontalAlignment = HorizontalAlignmentStyle.Center
                    FormaterSelection_tr(_VariableCellRange, style)
                End If
            Next

            'Texte à gauche
            For Each strHAlignLeft In ParamTableur.HAlignLeftList
                If strHAlignLeft IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strHAlignLeft, workSheet)
                    Dim style As New CellStyle()
                    style.HorizontalAlignment = HorizontalAlignmentStyle.Left
                    FormaterSelection_tr(_VariableCellRange, style)
                End If
            Next

            'Texte à droite
            For Each strHAlignRight In ParamTableur.HAlignRightList
                If strHAlignRight IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strHAlignRight, workSheet)
                    Dim style As New CellStyle()
                    style.HorizontalAlignment = HorizontalAlignmentStyle.Right
                    FormaterSelection_tr(_VariableCellRange, style)
                End If
            Next

            'VAlignTop
            For Each strVAlignTop In ParamTableur.VAlignTopList
                If strVAlignTop IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strVAlignTop, workSheet)

                    Dim style As New CellStyle()
                    style.VerticalAlignment = VerticalAlignmentStyle.Top
                    FormaterSelection_tr(_VariableCellRange, style)
                End If
            Next

            'VAlignMiddle
            For Each strVAlignMiddle In ParamTableur.VAlignMiddleList
                If strVAlignMiddle IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strVAlignMiddle, workSheet)

                    Dim style As New CellStyle()
                    style.VerticalAlignment = VerticalAlignmentStyle.Center
                    FormaterSelection_tr(_VariableCellRange, style)
                End If
            Next

            'VAlignBottom
            For Each strVAlignBottom In ParamTableur.VAlignBottomList
                If strVAlignBottom IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strVAlignBottom, workSheet)

                    Dim style As New CellStyle()
                    style.VerticalAlignment = VerticalAlignmentStyle.Bottom
                    FormaterSelection_tr(_VariableCellRange, style)
                End If
            Next

            'CellVOrientation
            For Each strCellVOrientation In ParamTableur.CellVOrientation
                If strCellVOrientation IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strCellVOrientation, workSheet)

                    Dim style As New CellStyle()
                    style.Rotation = 90
                    FormaterSelection_tr(_VariableCellRange, style)
                End If
            Next

            'gestion des fusions de cellules
            For Each strCellMerge In ParamTableur.CellMergeList
                If strCellMerge IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strCellMerge, workSheet)
                    ' Merging reads V_CellRange directly, so merge entries must use the cell-range
                    ' form such as "A1:C1". Row and column forms leave V_CellRange as Nothing.
                    _VariableCellRange.V_CellRange.Merged = True
                End If
            Next


            'gestion des hauteur de lignes
            For Each str_Row_Height In ParamTableur.RowHeight
                ' An entry of the form "first:last:height" sets every row in that 1-based range.
                ' "3:7:25" gives rows 3 to 7 a height of 500, in twentieths of a point. A two-part
                ' entry "4:18" sets only row 4, to 360.
                Dim tb_variable() As String = _rx1.Split(str_Row_Height)
                If tb_variable.Length > 2 Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(tb_variable(0) & ":" & tb_variable(1), workSheet)
                    If _VariableCellRange.V_RowCollection.Count > 0 Then
                        For i As Integer = 0 To _VariableCellRange.V_RowCollection.Count - 1
                            _VariableCellRange.V_RowCollection(i).Height = CInt(tb_variable(2)) * 20
                        Next
                    End If
                Else
                    If tb_variable.Length > 1 Then
                        Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(tb_variable(0) & ":" & tb_variable(0), workSheet)
                        If _VariableCellRange.V_RowCollection.Count > 0 Then
                            For i As Integer = 0 To _VariableCellRange.V_RowCollection.Count - 1
                                _VariableCellRange.V_RowCollection(i).Height = CInt(tb_variable(1)) * 20
                            Next
                        End If
                    End If
                End If
            Next

            '*****gestion des couleurs
            If ParamTableur.CellColor1 IsNot Nothing Then
                For Each ParamTableurCell_Color1 As ParamTableur_CellColor In ParamTableur.CellColor1
                    For Each str_cellule_excel As String In ParamTableurCell_Color1.Cells_Cellules
                        Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(str_cellule_excel, workSheet)
                        Dim style As New CellStyle()
                        Dim couleur As Color = ParamTableurCell_Color1.Cells_Couleur
                        style.FillPattern.SetPattern(FillPatternStyle.Solid, couleur, couleur)
                        FormaterSelection_tr(_VariableCellRange, style)
                    Next
                Next
            End If

            'En gras la ligne d'entête
            If Not ParamTableur.HideColumnNames Then
                ' The header row is made bold only when headers were inserted. Font weight is set
                ' on the row style without replacing it.
                workSheet.Rows(0).Style.Font.Weight = ExcelFont.BoldWeight
            End If

            '*****gestion des bordures pour le tableur

            'Toutes les bordures
            For Each strBordersAll In ParamTableur.BordersAll
                If strBordersAll IsNot Nothing Then
                    Dim _VariableCellRange = FormaterSelection(strBordersAll, workSheet)
                    ' Only the cell-range forms receive borders. Row and column selections are
                    ' ignored here.
                    If _VariableCellRange.V_CellRange IsNot Nothing Then
                        For Each Cell As ExcelCell In _VariableCellRange.V_CellRange
                            Cell.SetBorders(MultipleBorders.Outside Or MultipleBorders.Horizontal _
                           Or MultipleBorders.Vertical, System.Drawing.Color.Black, LineStyle.Thin)
                        Next
                    End If
                End If
            Next

            'Seulement le contour du cellrange
            For Each strBordersContours In ParamTableur.BordersContours
                If strBordersContours IsNot Nothing Then
                    Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(strBordersContours, workSheet)
                    If _VariableCellRange.V_CellRange IsNot Nothing Then
                        _VariableCellRange.V_CellRange.SetBorders(MultipleBorders.Outside Or MultipleBorders.Horizontal _
                           Or MultipleBorders.Vertical, System.Drawing.Color.Black, LineStyle.Thin)
                    End If
                End If
            Next

            '*****gestion du figement de zone
            If ParamTableur.RowFixed > 0 Or ParamTableur.ColumnFixed > 0 Then
                ' Panes freeze ColumnFixed columns and RowFixed rows. The scrolling area starts at
                ' column number ColumnFixed + 1 and row RowFixed + 1. Two fixed columns and one
                ' fixed row start it at column 3, row 2.
                workSheet.Panes = New WorksheetPanes _
                                    (CType(0, PanesState) _
                                    , ParamTableur.ColumnFixed _
                                    , ParamTableur.RowFixed _
                                    , Transfomer_num_colonne_en_nom_A_Z(ParamTableur.ColumnFixed + 1) & (ParamTableur.RowFixed + 1).ToString() _
                                        , CType(3, PanePosition))

            End If

            '*********
            '*****  gestion des colonnes qui contiennent des images

            '****transformation des images contenue dans IsImage

            If WorkDt.Columns.Contains("images_invisibles") Then

                '****on crée le dossier temporaires s'il n'existe pas
                '****pour stocker temporairement l'image
                Creer_dossier(Ref_Variables_programme.Repertoire_Programme_Diag & "temporaires\")

                Dim icolImage As Integer = 0

                Dim instruction_IsImage As String
                Dim tb_IsImage() As String
                For Each instruction_IsImage In ParamTableur.IsImage
                    '***on récupère les caractéristiques de la colonne actuelle


                    tb_IsImage = _rx1.Split(instruction_IsImage)
                    ' Each IsImage entry is "cell:width:height". icolImage advances once per
                    ' entry, whether it was used or not, so entry n always takes the bitmap in row
                    ' n of WorkDt. Every entry writes the same temporary file, image_excel.jpg.
                    If tb_IsImage.Length > 1 Then

                        Dim pos As String = tb_IsImage(0)
                        Dim width1 As Double = Filtre_numerique_dbl(tb_IsImage(1))
                        Dim height1 As Double = Filtre_numerique_dbl(tb_IsImage(2))


                        '***on export l'image en cours
                        C_Images.Export_Image_JPG(CType(WorkDt.Rows(icolImage).Item("images_invisibles"), Bitmap) _
                         , Ref_Variables_programme.Repertoire_Programme_Diag & "temporaires\image_excel.jpg")

                        '*******
                        Dim pic1 As ExcelPicture = workSheet.Pictures.Add(Ref_Variables_programme.Repertoire_Programme_Diag & "temporaires\image_excel.jpg", pos, width1, height1, CType(0, LengthUnit))
                        pic1.Position.Mode = CType(0, PositioningMode)
                        ImageImageTrouvee = True

                    End If

                    icolImage += 1

                Next
            End If

            '**********
            '*****gestion des colonnes wraptext à true/false

            For Each wrapone In ParamTableur.WrapList
                Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(wrapone, workSheet)
                Dim style As New CellStyle()

                style.WrapText = True
                FormaterSelection_tr(_VariableCellRange, style)
            Next

            For Each nowrapone In ParamTableur.NoWrapList
                Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(nowrapone, workSheet)
                Dim style As New CellStyle()

                style.WrapText = False
                FormaterSelection_tr(_VariableCellRange, style)
            Next

            '*******
            '****gestion des autofit
            For Each _autofitone In ParamTableur.Autofit
                If Verif_si_champ_contient(_autofitone, ":ALL") Then
                    ' ":ALL" after a column letter is dropped, so "A:ALL" becomes "A". Otherwise
                    ' it is replaced by the data row count plus one, to count the header row.
                    ' With 40 rows, "3:ALL" becomes "3:41". Only entries that resolve to columns
                    ' are fitted, measured from the first to the last sheet row.
                    If _rxColonne1.IsMatch(Remplacer(_autofitone, ":ALL", "", True)) Then
                        _autofitone = Remplacer(_autofitone, ":ALL", "", True)
                    Else
                        _autofitone = Remplacer(_autofitone, ":ALL", ":" & (dt.Rows.Count + 1).ToString(), True)
                    End If
                End If

                Dim _VariableCellRange As C_VariableCellRange = FormaterSelection(_autofitone, workSheet)

                If _VariableCellRange.V_ColumnCollection.Count > 0 Then
                    For iEmp As Integer = 0 To _VariableCellRange.V_ColumnCollection.Count - 1
                        _VariableCellRange.V_ColumnCollection(iEmp).AutoFit(1.0, workSheet.Rows(0), workSheet.Rows(workSheet.Rows.Count - 1))
                    Next
                End If
                '*****on met en place le autofit du range _VariableCellRange
            Next

            '********
            '*****compteur qui s'incrémente à chaque boucle
            i_ong_ok += 1

        Next

        '*****on prends le paramTable standard pour trouver le répertoire
        Dim rep_final_absolu = paramTable(0).FilePath

        ' Once any picture has been added, an .xls target is saved with an .xlsx extension
        ' instead. For example, export.xls becomes export.xlsx. The renamed path is the one saved
        ' and opened.
        If ImageImageTrouvee = True Then
            Dim ext As String = Selectionner_fichier_extension(rep_final_absolu)
            If ext.ToLower() = "xls" Then
                rep_final_absolu = rep_final_absolu & "x"
            End If
        End If


        '********
        '*****on sauvegarde le fichier
        excelFile.Save(rep_final_absolu)

        ' In web server mode no file is opened afterwards, so the export stays silent.
        If Ref_Variables_programme.Ref_Logiciel.ModeServeurWeb Then
            'Mode serveur web, pas d'interface d'ouverture, la sauvegarde doit passer en silencieux
            ' pour fonctionner au moins un Message box sera afficher durant l'execution des fonctions
            Exit Sub
        End If


        ' HideWorkbook is read from paramTable(0) only and applies to the whole workbook.
        If Not paramTable(0).HideWorkbook Then
            'on ouvre le fichier si le parametre HideWorkbook n'est pas actif
            Shell_Simple_OpenExplorer_OpenURL(rep_final_absolu)
        End If

        Exit Sub

Gestion_erreur:
        If _
         Message_erreur(" -> Erreur: " & Err.Description) Then
            realiser_un_resume_next()
        Else
            'on ne fait rien pour permettre au programme de continuer
        End If
        Resume Next 'on ne traite pas l'erreur pour permettre à l'application de continuer 
    End Sub

    ''' <summary>
    ''' Per-column export options for Sauver_fichier_Excel_tr, matched by DataTable column name.
    ''' Standard columns are written as inserted. Image columns show the pictures at the paths in
    ''' the cell text. ColorByCriticite columns show only a fill colour.
    ''' </summary>
    Public Class ExcelColumnConfig
        Public Enum ColumnType
            Standard
            Image
            ColorByCriticite
        End Enum

        Public Property Type As ColumnType = ColumnType.Standard
        ''' <summary>
        ''' Maps a cell's text to its fill colour. The text is then removed from the cell.
        ''' </summary>
        Public Property ColorResolver As Func(Of String, System.Drawing.Color) = Nothing
    End Class

End Module
